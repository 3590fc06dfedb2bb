' Holds the declarations for a partial Windows Forms user control: two event-bound timers, public
' properties that wrap private fields, and the control's private state. The constructor calls the
' designer's InitializeComponent first and then sets the timestamp, burner and player fields, so
' those values win over anything set during component setup.
#Region "Imports"

Imports Elvivex.LIB
Imports Elvivex.LIB.MediaShare
Imports Elvivex.RES
Imports System.Drawing.Drawing2D

#End Region

Partial Public Class VIMediaPlayerLocalControl
    Inherits System.Windows.Forms.UserControl

#Region " Controls "

    ''' <summary>
    ''' Declared WithEvents so that methods elsewhere in the class can attach to these timers with
    ''' Handles clauses.
    ''' </summary>
    Private WithEvents TimerRefreshImage As System.Windows.Forms.Timer
    Private WithEvents TimerPlayProgress As System.Windows.Forms.Timer

#End Region

#Region " Public properties and enumerations "

    Public Property bContinuousPlay() As Boolean
        Get
            Return m_bContinuousPlay
        End Get
        Set(ByVal value As Boolean)
            m_bContinuousPlay = value
        End Set
    End Property

    Public ReadOnly Property CurFile() As String
        Get
            Return m_CurFile
        End Get
    End Property

    ''' <summary>
    ''' Write-only: the setter only stores the path in m_FileTobePlayed and starts nothing by
    ''' itself.
    ''' </summary>
    Public WriteOnly Property FileToBePlayed() As String
        Set(ByVal value As String)
            m_FileTobePlayed = value
        End Set
    End Property

    ''' <summary>
    ''' Write-only: the setter only stores the flag, which the constructor defaults to True.
    ''' </summary>
    Public WriteOnly Property ShowTimeStamp() As Boolean
        Set(ByVal value As Boolean)
            m_bShowTimeStamp = value
        End Set
    End Property

    Public ReadOnly Property CurPlayState() As PlayState
        Get
            Return m_CurPlayState
        End Get
    End Property

#End Region

#Region "Private declarations"

    Private m_bStartDown As Boolean = False
    Private m_bStopDown As Boolean = False
    Private m_bSelectionChanged As Boolean = True
    ''' <summary>
    ''' These are untyped ArrayLists, so their elements come back as Object and must be cast by the
    ''' code that reads them.
    ''' </summary>
    Private m_FileNodesArray As New ArrayList
    Private m_Color As Color = Color.Red
    Private m_Rectangles As New ArrayList
    Private m_Counters As New ArrayList
    Private m_LoadProcess As Boolean = True
    Private m_VideoFcc As FourCCValue = FourCCValue.max_ParallelGraph_PIX_FMT
    Private m_SavedVolume As Int32 = -5000
    Private m_isFastReverse As Boolean = False
    Private m_isFastForward As Boolean = False
    Private m_bDrawDib As Boolean = False
    Private m_bContinuousPlay As Boolean = False
    Private m_DoResize As Boolean = True
    Protected CLIP_ARROW_Y As Integer = 8
    Protected MaxNumThumbNails As Integer = 15
    Protected m_NumThumbNailsShown As Integer = 4
    Protected m_ThumbNailArrayList As New ArrayList
    Protected m_ThumbNailPanelArrayList As New ArrayList

    Private m_bIsMediaTrackAction As Boolean = False
    Private m_bIsSoundTrackAction As Boolean = False
    Private m_BalanceValue As Int32 = 50
    Private m_bIsVolumeInit As Boolean = False
    Private m_bMute As Boolean = False


    Private m_bZoomRegion As Boolean = False
    Dim m_zoomableImage As ZoomableImage
    Private m_bHighLight As Boolean = False
    Private m_bIsPlayPanelMouseDown As Boolean = False

#End Region

    ''' <summary>
    ''' MyBase.New must run before InitializeComponent, and the assignments below must follow it.
    ''' After construction the player and unwarp-window references are Nothing until they are set
    ''' elsewhere.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        InitializeComponent()

        m_bShowTimeStamp = True
        m_bInitTimeStampBurner = False
        m_GenLPlayer = Nothing
        m_GenUnWarpWindow = Nothing
    End Sub

End Class
