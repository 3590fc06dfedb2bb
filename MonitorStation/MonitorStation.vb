' Declares the controls and working state of the MonitorStation form, a Windows Forms window that
' carries menus, context menus, toolbars, timers, panels, picture boxes and audio and PTZ
' controls, along with lists, option objects, managers and a worker thread. The controls are
' Friend WithEvents, so any handler written with a Handles clause on one of these names is
' attached when an object is assigned to the field. The Shared fields hold one value for the whole
' application domain, so every MonitorStation instance reads and writes the same options, lists,
' hashtable and event channel. The instance fields belong to a single window.
Imports System.IO
Imports Microsoft.Win32
Imports System
Imports System.ComponentModel
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Elvivex.UI.My.Resources
Imports Elvivex.LIB
Imports Elvivex.UI


Imports System.Security.AccessControl

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MonitorStation
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Friend WithEvents mnuDeleteGroup As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A WithEvents field rewires its Handles-clause handlers on every assignment: setting it to
    ''' Nothing detaches them and assigning another item moves them to it, so code that swaps a menu
    ''' item keeps its handlers in step without AddHandler calls.
    ''' </summary>
    Friend WithEvents mnuGroupProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuIpAddr As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOnline As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ttMonitor As System.Windows.Forms.ToolTip
    Friend WithEvents mnuStatus As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuCustomToolbars As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCustom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuConnect As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' tmrGeneral, tmpFileGeneral and tmrMotion are Windows Forms timers, whose Tick runs on the UI
    ''' thread between messages, so a long Tick handler stalls painting and input for the whole
    ''' form; none fires until Enabled is set or Start is called.
    ''' </summary>
    Friend WithEvents tmrGeneral As System.Windows.Forms.Timer
    Friend WithEvents tmpFileGeneral As System.Windows.Forms.Timer
    Friend WithEvents pnlFront As System.Windows.Forms.Panel
    Friend WithEvents mnuTestOnly As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAddRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLiveWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MiniToolbarsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCycleLayouts As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tssCustomSeperator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMiniPtz As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Declared as a whole ToolStrip, not a ToolStripSeparator as the tss prefix of
    ''' tssCustomSeperator would suggest, so it can be docked, shown and hidden as a bar of its own.
    ''' </summary>
    Friend WithEvents tssWidescreen As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbLayoutWide18 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLayoutWide24 As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuToolbarWidescreen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuCameras As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuCameraProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFullScreen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuCameraLayouts As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu1CameraLayout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu4CameraLayout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu8CameraLayout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu9CameraLayout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu10CameraLayout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu13CameraLayout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu13CameraLayout2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu16CameraLayout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu25CameraLayout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu32CameraLayout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLiveAudio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPtz As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuExportData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlMove As System.Windows.Forms.Panel
    Friend WithEvents cmnuFile As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuSaveFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuVideoFixer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMediaFixer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents wpcAudio As Elvivex.UI.WavePlayerControl
    Friend WithEvents mnuAxixJoystick As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlLeft As System.Windows.Forms.Panel
    Friend WithEvents tmrMotion As System.Windows.Forms.Timer
    Friend WithEvents mnuLicense As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRestart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsVideoPlayer As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' PTZControl and SearchNode are unqualified; if they come only from imported namespaces, a
    ''' type of the same name in a second imported namespace would make these declarations
    ''' ambiguous.
    ''' </summary>
    Friend WithEvents ptzIntegrated As PTZControl
    Friend WithEvents RemoteSupportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FacilityMapSelectorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents picLayout As System.Windows.Forms.PictureBox
    Friend WithEvents picFM As System.Windows.Forms.PictureBox
    Friend WithEvents picEnterprise As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents mnuJoystickConfig As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewJoystick As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuObjectSearch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuFM As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuViewFM As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFMViewCameras As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFMProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuServerView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Despite the cmnu prefix this is a ToolStripMenuItem, as is cmnuGroupPolicy, so it sits
    ''' inside a menu and cannot be assigned to a control's ContextMenuStrip property the way
    ''' cmnuCameras, cmnuFile, cmnuFM and cmnuLayout can.
    ''' </summary>
    Friend WithEvents cmnuViewCamera As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuCameraLiveWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuServerLiveWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuLayout As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuLayoutLiveWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLayoutView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuLayoutProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSendCamera As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuGroupPolicy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tcSearchNode As SearchNode
    Friend WithEvents tsbLayout19 As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnu19CameraLayout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStatusOfServers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuServersStatus As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MonitorLanesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsSynchPlayer As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSendToGroup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuVideoWall As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlarmWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFind As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAccessView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSendLayoutToUser As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuGuardTour As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRunGuardTour As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGuardTourReport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLicensePlate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEventViewer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCameraEditor As System.Windows.Forms.ToolStripMenuItem

#Region "Member Variables"
    ''' <summary>
    ''' Shared, so one list serves every MonitorStation instance; an ArrayList stores Object, so
    ''' each read needs a cast, unlike the typed, per-window m_aryLiveWindows below.
    ''' </summary>
    Private Shared m_aryLsi As ArrayList 'Live Window List
    ''' <summary>
    ''' A TreeNode reference stays alive after the node is removed from its tree; its TreeView
    ''' property then returns Nothing, which is the way to tell a stale node from a current one.
    ''' </summary>
    Private m_tnCurrent As System.Windows.Forms.TreeNode
    ''' <summary>
    ''' Public and Shared, so other classes reach it as MonitorStation.m_mOptions without a form
    ''' instance; it is Nothing until assigned, and a change made through one window is seen by all
    ''' of them.
    ''' </summary>
    Public Shared m_mOptions As MonitorStationOptions
    ''' <summary>
    ''' Public and Shared like m_mOptions; an ArrayList is not synchronized, so adding and removing
    ''' from two threads at once needs a lock around every access.
    ''' </summary>
    Public Shared m_aryActionsToService As ArrayList
    Private m_tnLastTooltip As System.Windows.Forms.TreeNode
    Private m_tmrNonUi As GeneralTimerNonUi
    Public Shared EventChannelManager As EventChannel
    ''' <summary>
    ''' Per-window and typed, so items need no cast; being a reference field it is Nothing until a
    ''' List is created, and adding to it before then throws NullReferenceException.
    ''' </summary>
    Private m_aryLiveWindows As List(Of Elvivex.UI.LiveWindowEx)
    ' since focus is passed to other app when file system disconnected, this flag will
    ' be used to prevent several mouse clicks fired right after windows is restored
    ' from focus-less state
    ''' <summary>
    ''' This Shared field and the instance field wpcAudio have the same type but are separate
    ''' fields. Setting one leaves the other unchanged.
    ''' </summary>
    Public Shared m_waveCtl As Elvivex.UI.WavePlayerControl
    ''' <summary>
    ''' Keys in a Hashtable are unique: Add with an existing key throws ArgumentException while
    ''' assigning through the indexer replaces the value, and reading a missing key returns Nothing
    ''' rather than throwing.
    ''' </summary>
    Public Shared m_hshForceNowCameras As Hashtable

    ''' <summary>
    ''' Controls belong to the thread that created them, so code running on this thread must go
    ''' through Invoke or BeginInvoke to touch any control above, and it shares the Shared
    ''' collections with the UI thread.
    ''' </summary>
    Private m_updateIPCTypeThread As Threading.Thread

    Private m_tvOptions As TreeViewPanelOptions

    Private m_DoorStatusManager As Elvivex.UI.DoorStatusManager

    Private m_lsiReconnect As Elvivex.UI.LocalServerItem
    ' Store information about the local server that maybe came online when the app was not running


    ' Events
    Private m_EventViewer As ScrollingEventViewer

#Region "FullScreen UI"
    ''' <summary>
    ''' Integer fields start at 0 in Visual Basic, so reading these four before anything assigns
    ''' them gives a 0,0 origin and a zero width and height.
    ''' </summary>
    Private m_FSPosX As Integer
    Private m_FSPosY As Integer
    Private m_FSWidth As Integer
    Private m_FSHeight As Integer
    ''' <summary>
    ''' In Win32, WM_USER (&amp;H400, that is 1024) is the first message number a window class may
    ''' use for its own private messages; values below it belong to the system, so private messages
    ''' are formed as WM_USER plus an offset.
    ''' </summary>
    Private Const WM_USER As Integer = 1024
    ' tbIDC_MAXIMIZE (2026) is declared with the window messages in MonitorStation.FullScreenAndTools.vb.
#End Region

#End Region

End Class
