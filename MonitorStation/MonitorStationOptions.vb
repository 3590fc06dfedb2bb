Imports System.IO
Imports System.Xml.XPath
Imports System.Xml.XmlTextWriter
Imports System.Xml.XmlTextReader
Imports System.Drawing.Font
Imports Elvivex.LIB
Imports Elvivex.UI

Imports VISupport.UI

Public Class MonitorStationOptions
    ''' <summary>
    ''' Key stored to mark the standard security level
    ''' </summary>
    Const VALID_SECURE_KEY As String = "D9f42SB6g2wv"
#Region "Type Deefinitions"
    Public Enum StartupTypes
        SaveUserPosition = 0
        SaveGlobalPosition = 1
        DoNotSavePositon = 2
    End Enum
    Public Enum StartLayouts
        FirstCameras = 0
        CustomLayout
    End Enum
    Public Enum BandwidthMode
        Normal = 0
        Low = 1
        VeryLow = 2
    End Enum
    Public Enum LoginMode
        ''' <summary>
        ''' Matches with C++ option
        ''' </summary>
        AdministratorMode = 0
        NetworkUserMode
        ActiveDirectoryAdmin
        ActiveDirectoryNetwork
        DatabaseMode
        ActiveDirectoryDatabaseMode
        LoginServerMode
        ActiveDirectoryLoginServerMode
    End Enum
#End Region
#Region "Public Properties"
    Private m_bExitConfirm As Boolean = True
    ''' <summary>
    ''' Get/Set whether to confirm exiting the program
    ''' </summary>
    Public Property ExitConfirm() As Boolean
        Get
            Return m_bExitConfirm
        End Get
        Set(ByVal value As Boolean)
            m_bExitConfirm = value
        End Set
    End Property
    Private m_bEnableSecurity As Boolean = False
    ''' <summary>
    ''' Get/Set whether to enable security
    ''' </summary>
    Public Property BypassSecurity() As Boolean
        Get
            Return Not m_bEnableSecurity
        End Get
        Set(ByVal value As Boolean)
            m_bEnableSecurity = Not value
        End Set
    End Property
    ''' <summary>
    ''' Get whether the current user is an administrator
    ''' </summary>
    ''' <remarks>FORCE TRUE IF NORMAL MODE</remarks>
    Public ReadOnly Property IsAdmin() As Boolean
        Get
            If m_usrCurrent Is Nothing Then Return True
            Return m_usrCurrent.IsAdmin
        End Get
    End Property
    Private m_usrCurrent As MonitorUser
#Region "motion alarm checks"
    Private m_bDecodeMotion As Boolean = False
    Private m_iDecodeMotionCount As Integer
    Private m_bHideSnapShot As Boolean = False
    Public Property DecodeMotionCount() As Integer
        Get
            Return m_iDecodeMotionCount
        End Get
        Set(ByVal value As Integer)
            m_iDecodeMotionCount = value
            VIConfig.VISetConfigureValue("LiveViewLowCPUValue", value.ToString())
        End Set
    End Property
    Public Property HideSnapShot() As Boolean
        Get
            Return m_bHideSnapShot
        End Get
        Set(ByVal value As Boolean)
            m_bHideSnapShot = value
            VIConfig.VISetConfigureValue("HideSnapShot", CStr(IIf(value, "1", "0")))
        End Set
    End Property
#End Region

#Region "Login DB settings"
    Private m_strLoginDatabaseConnection As String
    Private m_bAlarmOpenFm As Boolean = True
    Public Property AlarmOpenFM() As Boolean
        Get
            Return m_bAlarmOpenFm
        End Get
        Set(ByVal value As Boolean)
            m_bAlarmOpenFm = value
            VIConfig.VISetConfigureValue("AlarmOpenFM", IIf(value, "1", "0").ToString())
        End Set
    End Property
    Private m_bAlarmPlaySound As Boolean = False
    Public Property AlarmPlaySound() As Boolean
        Get
            Return m_bAlarmPlaySound
        End Get
        Set(ByVal value As Boolean)
            m_bAlarmPlaySound = value
            VIConfig.VISetConfigureValue("AlarmPlaySound", IIf(value, "1", "0").ToString())
        End Set
    End Property
    Private m_bAlarmLiveWindow As Boolean = True
    Public Property AlarmLiveWindow() As Boolean
        Get
            Return m_bAlarmLiveWindow
        End Get
        Set(ByVal value As Boolean)
            m_bAlarmLiveWindow = value
            VIConfig.VISetConfigureValue("AlarmLiveWindow", IIf(value, "1", "0").ToString())
        End Set
    End Property
    Private m_strAlarmWav As String = String.Empty
    Public Property AlarmSound() As String
        Get
            Return m_strAlarmWav
        End Get
        Set(ByVal value As String)
            m_strAlarmWav = value
            VIConfig.VISetConfigureValue("AlarmSound", value)
        End Set
    End Property
    Private m_bRebootOption As Boolean = False
    Public Property RebootOption() As Boolean
        Get
            Return m_bRebootOption
        End Get
        Set(ByVal value As Boolean)
            m_bRebootOption = value
            VIConfig.VISetConfigureValue("RebootOption", IIf(value, "1", "0").ToString())
        End Set
    End Property
    Private m_bUsePTZZoom As Boolean = False
    Public Property UsePTZZoom() As Boolean
        Get
            Return m_bUsePTZZoom
        End Get
        Set(ByVal value As Boolean)
            m_bUsePTZZoom = value
            VIConfig.VISetConfigureValue("UsePTZZoom", IIf(value, "1", "0").ToString())
        End Set
    End Property
    Private m_bShowEventViewer As Boolean = False
    Public Property ShowEventViewer() As Boolean
        Get
            Return m_bShowEventViewer
        End Get
        Set(ByVal value As Boolean)
            m_bShowEventViewer = value
            VIConfig.VISetConfigureValue("ShowEventViewer", IIf(value, "1", "0").ToString())
        End Set
    End Property
    Private m_bEnableLaneViewer As Boolean = False
    Public Property EnableLaneViewer() As Boolean
        Get
            Return m_bEnableLaneViewer
        End Get
        Set(ByVal value As Boolean)
            m_bEnableLaneViewer = value
            VIConfig.VISetConfigureValue("EnableLaneViewer", IIf(value, "1", "0").ToString())
        End Set
    End Property
    Private m_bShowBurnCameraName As Boolean = False
    Public Property BurnCameraName() As Boolean
        Get
            Return m_bShowBurnCameraName
        End Get
        Set(ByVal value As Boolean)
            m_bShowBurnCameraName = value
            VIConfig.VISetConfigureValue("BurnCameraName", IIf(value, "1", "0").ToString())
        End Set
    End Property

    Private m_bSentryQuadView As Boolean = False
    Public Property SentryQuadView() As Boolean
        Get
            Return m_bSentryQuadView
        End Get
        Set(ByVal value As Boolean)
            m_bSentryQuadView = value
            VIConfig.VISetConfigureValue("UseSentryQuadView", IIf(value, "1", "0").ToString())
        End Set
    End Property
    Private m_bLaneViewerLockdown As Boolean = False
    Public Property LaneViewerLockdown() As Boolean
        Get
            Return m_bLaneViewerLockdown
        End Get
        Set(ByVal value As Boolean)
            m_bLaneViewerLockdown = value
            VIConfig.VISetConfigureValue("LaneViewerLockdown", IIf(value, "1", "0").ToString())
        End Set
    End Property
    Private m_iUnwarpDownsampleRatio As Integer = 1
    Public Property UnwarpDownSample() As Integer
        Get
            Return m_iUnwarpDownsampleRatio
        End Get
        Set(ByVal value As Integer)
            m_iUnwarpDownsampleRatio = value
            VIConfig.VISetConfigureValue("UnwarpDownsampleRatio", value.ToString())
        End Set
    End Property
    Private m_bAutoUpgrade As Boolean = True
    Public Property AutoUpgrade() As Boolean
        Get
            Return m_bAutoUpgrade
        End Get
        Set(ByVal value As Boolean)
            m_bAutoUpgrade = value
            VIConfig.VISetConfigureValue("AutoUpgrade", IIf(value, "1", "0").ToString())
        End Set
    End Property
    Private m_iForceRecordMinutes As Integer = 30
    Public Property ForceRecordMinutes() As Integer
        Get
            Return m_iForceRecordMinutes
        End Get
        Set(ByVal value As Integer)
            m_iForceRecordMinutes = value
            VIConfig.VISetConfigureValue("ForceRecordDuration", value.ToString())
        End Set
    End Property
    Private m_amAudioMode As VITypes.AudioMode = CType(2, VITypes.AudioMode)
    ''' <summary>
    ''' Gets or Sets the audio mode currently designated
    ''' </summary>
    Public Property CurrentAudioMode() As VITypes.AudioMode
        Get
            Return m_amAudioMode
        End Get
        Set(ByVal value As VITypes.AudioMode)
            m_amAudioMode = value
            VIConfig.VISetConfigureValue("AudioMode", CInt(value).ToString)
        End Set
    End Property
    Private m_amAudioLPR As VITypes.AudioMode = VITypes.AudioMode.SystemDefaultBeepAudio
    Public Property LPRAudioMode() As VITypes.AudioMode
        Get
            Return m_amAudioLPR
        End Get
        Set(ByVal value As VITypes.AudioMode)
            m_amAudioLPR = value
            VIConfig.VISetConfigureValue("AudioModeLpr", CInt(value).ToString)
        End Set
    End Property
    Private m_strTaskAudio As String
    Public Property TaskAudioFile() As String
        Get
            Return m_strTaskAudio
        End Get
        Set(ByVal value As String)
            m_strTaskAudio = value
            VIConfig.VISetConfigureValue("TaskAudioFile", value)
        End Set
    End Property
    Private m_iMachineType As Integer
    ''' <summary>
    ''' States whether this is a laptop or a desktop
    ''' 1 is desktop (DEFAULT)
    ''' 2 is laptop
    ''' </summary>
    Public Property MachineType() As Integer
        Get
            Return m_iMachineType
        End Get
        Set(ByVal value As Integer)
            m_iMachineType = value
            VIConfig.VISetConfigureValue("MachineType", value.ToString)
        End Set
    End Property
    Private m_strMotionAudio As String
    Public Property MotionAudioFile() As String
        Get
            Return m_strMotionAudio
        End Get
        Set(ByVal value As String)
            m_strMotionAudio = value
            VIConfig.VISetConfigureValue("MotionAudioFile", value)
        End Set
    End Property
    Private m_strLPRAudio As String
    Public Property LPRAudioFile() As String
        Get
            Return m_strLPRAudio
        End Get
        Set(ByVal value As String)
            m_strLPRAudio = value
            VIConfig.VISetConfigureValue("LPRAudioFile", value)
        End Set
    End Property
    Private m_strAWAudio As String
    Public Property AWAudioFile() As String
        Get
            Return m_strAWAudio
        End Get
        Set(ByVal value As String)
            m_strAWAudio = value
            VIConfig.VISetConfigureValue("AWAudioFile", value)
        End Set
    End Property
    Private m_iMaximumViewableCameras As Integer
    ''' <summary>
    ''' Tells the maximum viewable cameras.  0 means all, first is default
    ''' </summary>
    Public Property MaximumViewableCameras() As Integer
        Get
            Return m_iMaximumViewableCameras
        End Get
        Set(ByVal value As Integer)
            m_iMaximumViewableCameras = value
            VIConfig.VISetConfigureValue("MaximumViewableCameras", value.ToString)
        End Set
    End Property
    Private m_bUseFileDatabase As Boolean = False
    ''' <summary>
    ''' Returns whether to use the File Database method
    ''' </summary>
    Public Property UseFileDatabaseMethod() As Boolean
        Get
            Return m_bUseFileDatabase
        End Get
        Set(ByVal value As Boolean)
            m_bUseFileDatabase = value
            VIConfig.VISetConfigureValue("UseFileDatabase", IIf(value = False, "0", "1").ToString())
        End Set
    End Property
    Private m_iStartLayoutMode As StartLayouts = StartLayouts.FirstCameras
    ''' <summary>
    ''' Gets/Sets to determine if we automatically start a layout
    ''' 0 is default, no layout
    ''' 1 is use custom layout
    ''' </summary>
    Public Property StartLayoutMode() As StartLayouts
        Get
            Return m_iStartLayoutMode
        End Get
        Set(ByVal value As StartLayouts)
            m_iStartLayoutMode = value
            VIConfig.VISetConfigureValue("StartLayoutMode", IIf(value = StartLayouts.FirstCameras, "0", "1").ToString)
        End Set
    End Property
    Private m_bFMServerName As Boolean = False
    Public Property FMServerName() As Boolean
        Get
            Return m_bFMServerName
        End Get
        Set(ByVal value As Boolean)
            m_bFMServerName = value
            VIConfig.VISetConfigureValue("ShowFMServerName", IIf(value, "1", "0").ToString())
        End Set
    End Property
    Private m_bRedOutlineOnLiveWindow As Boolean = False
    Public Property RedOutlineLiveWindow() As Boolean
        Get
            Return m_bRedOutlineOnLiveWindow
        End Get
        Set(ByVal value As Boolean)
            m_bRedOutlineOnLiveWindow = value
            VIConfig.VISetConfigureValue("RedOutlineOnLiveWindow", IIf(value, "1", "0").ToString())
            LiveWindowEx.RedOutline = m_bRedOutlineOnLiveWindow
        End Set
    End Property
    Private m_bLayoutServerName As Boolean = False
    Public Property LayoutServerName() As Boolean
        Get
            Return m_bLayoutServerName
        End Get
        Set(ByVal value As Boolean)
            m_bLayoutServerName = value
            VIConfig.VISetConfigureValue("ShowLayoutServerName", IIf(value, "1", "0").ToString())
        End Set
    End Property
    Private m_bSupportVideoWall As Boolean = False
    Public Property SupportVideoWall() As Boolean
        Get
            Return m_bSupportVideoWall
        End Get
        Set(ByVal value As Boolean)
            m_bSupportVideoWall = value
            VIConfig.VISetConfigureValue("SupportVideoWall", IIf(value, "1", "0").ToString())
        End Set
    End Property

    Private m_bHideMenusOnStartup As Boolean = False
    Public Property HideMenuOnStartup() As Boolean
        Get
            Return m_bHideMenusOnStartup
        End Get
        Set(ByVal value As Boolean)
            m_bHideMenusOnStartup = value
        End Set
    End Property
    Private m_bUseMaintenanceMode As Boolean = True
    Public Property UseMaintenaceMode() As Boolean
        Get
            Return m_bUseMaintenanceMode
        End Get
        Set(ByVal value As Boolean)
            m_bUseMaintenanceMode = value
            VIConfig.VISetConfigureValue("UseMaintenanceMode", IIf(value, "1", "0").ToString())
        End Set
    End Property
    Private m_bFacilityMapShow4Camera As Boolean = False
    Public Property FMShow4Camera() As Boolean
        Get
            Return m_bFacilityMapShow4Camera
        End Get
        Set(ByVal value As Boolean)
            m_bFacilityMapShow4Camera = value
            VIConfig.VISetConfigureValue("FacilityMapShow4Camera", IIf(value, "1", "0").ToString())
        End Set
    End Property
    Private m_bShowAssociations As Boolean = True
    Public Property ShowAssociations() As Boolean
        Get
            Return m_bShowAssociations
        End Get
        Set(ByVal value As Boolean)
            m_bShowAssociations = value
            VIConfig.VISetConfigureValue("ShowAssociations", IIf(value, "1", "0").ToString())
        End Set
    End Property
    Private m_iStartLayoutID As Integer
    Public Property StartLayoutID() As Integer
        Get
            Return m_iStartLayoutID
        End Get
        Set(ByVal value As Integer)
            m_iStartLayoutID = value
            VIConfig.VISetConfigureValue("StartLayoutID", value.ToString)
        End Set
    End Property
    Private m_bCameraRecordTypeChange As Boolean = False
    Public Property CameraRecordTypeChange() As Boolean
        Get
            Return m_bCameraRecordTypeChange
        End Get
        Set(ByVal value As Boolean)
            m_bCameraRecordTypeChange = value
            VIConfig.VISetConfigureValue("CameraRecordTypeChange", IIf(value, "1", "0").ToString())
        End Set
    End Property
    Private m_strStartLayoutName As String
    Public Property StartLayoutName() As String
        Get
            Return m_strStartLayoutName
        End Get
        Set(ByVal value As String)
            m_strStartLayoutName = value
            VIConfig.VISetConfigureValue("StartLayoutName", value)
        End Set
    End Property
    Private m_bIntegrateFM As Boolean = False
    Public Property IntegrateFacilityMap() As Boolean
        Get
            Return m_bIntegrateFM
        End Get
        Set(ByVal value As Boolean)
            m_bIntegrateFM = value
            VIConfig.VISetConfigureValue("IntegrateFacilityMap", IIf(value, "1", "0").ToString())
        End Set
    End Property
    Private m_bEnablePTZLockdown As Boolean = False
    Public Property EnablePTZLockdown() As Boolean
        Get
            Return m_bEnablePTZLockdown
        End Get
        Set(ByVal value As Boolean)
            m_bEnablePTZLockdown = value
            VIConfig.VISetConfigureValue("EnablePTZLockdown", IIf(value, "1", "0").ToString())
        End Set
    End Property
    Private m_bStartPaused As Boolean = False
    Public Property StartPaused() As Boolean
        Get
            Return m_bStartPaused
        End Get
        Set(ByVal value As Boolean)
            m_bStartPaused = value
            VIConfig.VISetConfigureValue("StartupPaused", IIf(value, "1", "0").ToString())
        End Set
    End Property
    Public Property DecodeMotionOnly() As Boolean
        Get
            Return m_bDecodeMotion
        End Get
        Set(ByVal value As Boolean)
            m_bDecodeMotion = value
            VIConfig.VISetConfigureValue("EnableLiveViewLowCPUMode", IIf(value, "1", "0").ToString())
            Elvivex.LIB.MediaShare.m_bEnableLiveViewLowCPUMode = value
        End Set
    End Property
    Private m_EnableHardwareDecoder As Boolean = True
    Public Property EnableHardwareDecoder() As Boolean
        Get
            Return m_EnableHardwareDecoder
        End Get
        Set(ByVal value As Boolean)
            m_EnableHardwareDecoder = value
            VIConfig.VISetConfigureValue("EnableHardwareDecoder", IIf(value, "1", "0").ToString())
            Elvivex.LIB.MediaShare.EnableHardwareDecoder = value
        End Set
    End Property
    Private m_bShowObjectSearch As Boolean = False
    Public Property ObjectSearchEnabled() As Boolean
        Get
            Return m_bShowObjectSearch
        End Get
        Set(ByVal value As Boolean)
            m_bShowObjectSearch = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the database connectivity string
    ''' </summary>
    Public Property LoginDatabaseConnection() As String
        Get
            Return m_strLoginDatabaseConnection
        End Get
        Set(ByVal value As String)
            m_strLoginDatabaseConnection = value
            VIConfig.VISetConfigureValue("LoginDatabaseConnection", Crypto.EncryptString(value))
        End Set
    End Property
    Private m_smLowBandwidth As VITypes.StreamingMode = VITypes.StreamingMode.NORMAL
    ''' <summary>
    ''' Returns if the user is currently living in a low bandwidth situation
    ''' </summary>
    Public Property LowBandwidth() As BandwidthMode
        Get
            Return m_smLowBandwidth
        End Get
        Set(ByVal value As BandwidthMode)
            ' Convert to a byte
            m_smLowBandwidth = CType(value, VITypes.StreamingMode)
            VIConfig.VISetConfigureValue("UseLowBandwidthMode", CInt(value).ToString())
        End Set
    End Property
    ''' <summary>
    ''' 20080317 Figures out if the current user is a standard 
    ''' administrator or different level
    ''' </summary>
    Public ReadOnly Property IsAllServer() As Boolean
        Get
            If m_usrCurrent Is Nothing Then Return True
            Return m_usrCurrent.IsAllServers
        End Get
    End Property
    Private m_bCycleThroughSingleServer As Boolean = True
    ''' <summary>
    ''' Get / set whether to cycle through a single server
    ''' </summary>
    Public Property CycleThroughSingleServer() As Boolean
        Get
            Return m_bCycleThroughSingleServer
        End Get
        Set(ByVal value As Boolean)
            m_bCycleThroughSingleServer = value
            VIConfig.VISetConfigureValue("CycleThroughSingleServer", IIf(value, "1", "0").ToString())
        End Set
    End Property
    Private m_aryUsers As ArrayList
    ''' <summary>
    ''' Get/Set the users
    ''' </summary>
    Public Property Users() As ArrayList
        Get
            If m_aryUsers Is Nothing Then
                m_aryUsers = New ArrayList
            End If
            Return m_aryUsers
        End Get
        Set(ByVal value As ArrayList)
            m_aryUsers = value
        End Set
    End Property
    Private m_bArchiveTree As Boolean = True
    ''' <summary>
    ''' Get/Set whether the show the archive tree
    ''' </summary>
    Public Property ArchiveTree() As Boolean
        Get
            Return m_bArchiveTree
        End Get
        Set(ByVal value As Boolean)
            m_bArchiveTree = value
            VIConfig.VISetConfigureValue("ArchiveTree", IIf(m_bArchiveTree, "1", "0").ToString())
        End Set
    End Property
    Private m_bSnapshotShowCameraName As Boolean = True
    ''' <summary>
    ''' Snapshot produces show the camera name
    ''' </summary>
    Public Property ShowSnapshotCameraName() As Boolean
        Get
            Return m_bSnapshotShowCameraName
        End Get
        Set(ByVal value As Boolean)
            m_bSnapshotShowCameraName = value
            VIConfig.VISetConfigureValue("SnapshotCameraName", IIf(value, "1", "0").ToString())
        End Set
    End Property
    Private m_bSnapshotShowDate As Boolean = True
    ''' <summary>
    ''' Snapshot produces show the date
    ''' </summary>
    Public Property ShowSnapshotDate() As Boolean
        Get
            Return m_bSnapshotShowDate
        End Get
        Set(ByVal value As Boolean)
            m_bSnapshotShowDate = value
            VIConfig.VISetConfigureValue("SnapshotDate", IIf(value, "1", "0").ToString())
        End Set
    End Property
    Private m_bAspectRatio As Boolean = False
    ''' <summary>
    ''' Force aspect ratio in the components
    ''' </summary>
    Public Property AspectRatio() As Boolean
        Get
            Return m_bAspectRatio
        End Get
        Set(ByVal value As Boolean)
            m_bAspectRatio = value
            VIConfig.VISetConfigureValue("ForceAspectRatio", IIf(m_bAspectRatio, "1", "0").ToString())
        End Set
    End Property
    Private m_bAudioControls As Boolean = True
    ''' <summary>
    ''' Get/Set whether to show the audio controls
    ''' </summary>
    Public Property AudioControls() As Boolean
        Get
            Return m_bAudioControls
        End Get
        Set(ByVal value As Boolean)
            m_bAudioControls = value
            VIConfig.VISetConfigureValue("ViewAudioControls", IIf(m_bAudioControls, "1", "0").ToString())
        End Set
    End Property
    Private m_bEnableJoystick As Boolean = False
    ''' <summary>
    ''' Get/Set whether to show the joystick controls
    ''' </summary>
    Public Property EnableJoystick() As Boolean
        Get
            Return m_bEnableJoystick
        End Get
        Set(ByVal value As Boolean)
            m_bEnableJoystick = value
            VIConfig.VISetConfigureValue("EnableJoystick", IIf(m_bEnableJoystick, "1", "0").ToString())
        End Set
    End Property
    Private m_bHideEnterpriseView As Boolean = False
    ''' <summary>
    ''' Hides the overall enterprise view tree
    ''' </summary>
    Public Property HideEnterpriseView() As Boolean
        Get
            Return m_bHideEnterpriseView
        End Get
        Set(ByVal value As Boolean)
            m_bHideEnterpriseView = value
            VIConfig.VISetConfigureValue("HideEnterpriseView", IIf(value, "1", "0").ToString())
        End Set
    End Property
    Private m_bPlaybackDownSample As Boolean = False
    ''' <summary>
    ''' Down samples the archive playback in large historical formats
    ''' </summary>
    Public Property DownsamplePlayback() As Boolean
        Get
            Return m_bPlaybackDownSample
        End Get
        Set(ByVal value As Boolean)
            m_bPlaybackDownSample = value
            VIConfig.VISetConfigureValue("PlaybackDownSample", IIf(m_bPlaybackDownSample, "1", "0").ToString())
        End Set
    End Property

    Private m_bPauseMainScreenOnLive As Boolean = False
    ''' <summary>
    ''' Pauses the main screen playback when a live window event is used
    ''' </summary>
    Public Property PauseMainScreenOnLive() As Boolean
        Get
            Return m_bPauseMainScreenOnLive
        End Get
        Set(ByVal value As Boolean)
            m_bPauseMainScreenOnLive = value
            VIConfig.VISetConfigureValue("PauseMainScreenOnLive", IIf(value, "1", "0").ToString)
        End Set
    End Property

    Private m_bPtzControls As Boolean = True
    ''' <summary>
    ''' Get/Set whether to show the ptz controls
    ''' </summary>
    Public Property PTZControls() As Boolean
        Get
            Return m_bPtzControls
        End Get
        Set(ByVal value As Boolean)
            m_bPtzControls = value
            VIConfig.VISetConfigureValue("PTZControls", IIf(m_bPtzControls, "1", "0").ToString())
        End Set
    End Property
    Private m_bFilePrintOptionsToolbar As Boolean = True
    ''' <summary>
    ''' Get/Set the view of the file print options toolbar
    ''' </summary>
    Public Property FilePrintOptionsToolbar() As Boolean
        Get
            Return m_bFilePrintOptionsToolbar
        End Get
        Set(ByVal value As Boolean)
            m_bFilePrintOptionsToolbar = value
            VIConfig.VISetConfigureValue("FilePrintOptionsToolbarView", IIf(m_bFilePrintOptionsToolbar, "1", "0").ToString())
        End Set
    End Property
    Private m_bLayoutsToolbar As Boolean = True
    ''' <summary>
    ''' Get/Set the view of the layout toolbar
    ''' </summary>
    Public Property LayoutToolbar() As Boolean
        Get
            Return m_bLayoutsToolbar
        End Get
        Set(ByVal value As Boolean)
            m_bLayoutsToolbar = value
            VIConfig.VISetConfigureValue("LayoutToolbarView", IIf(m_bLayoutsToolbar, "1", "0").ToString())
        End Set
    End Property
    Private m_bWideLayoutToolbar As Boolean = True
    ''' <summary>
    ''' Get/Set the view of the wide layout toolbar
    ''' </summary>
    Public Property WideLayoutToolbar() As Boolean
        Get
            Return m_bWideLayoutToolbar
        End Get
        Set(ByVal value As Boolean)
            m_bWideLayoutToolbar = value
            VIConfig.VISetConfigureValue("WideLayoutToolbarView", IIf(m_bWideLayoutToolbar, "1", "0").ToString())
        End Set
    End Property
    Private m_bLoginToolbar As Boolean = True
    ''' <summary>
    ''' Get/Set the view of the login toolbar
    ''' </summary>
    Public Property LoginToolbar() As Boolean
        Get
            Return m_bLoginToolbar
        End Get
        Set(ByVal value As Boolean)
            m_bLoginToolbar = value
            VIConfig.VISetConfigureValue("LoginToolbar", IIf(m_bLoginToolbar, "1", "0").ToString())
        End Set
    End Property
    ''' <summary>
    ''' Get / set the last user used to log in to the system
    ''' </summary>
    Public Property LastLogingName() As String
        Get
            Dim strValue As String
            strValue = VIConfig.VIGetConfigureValue("LastLoginName")
            If strValue Is Nothing Then
                strValue = ""
            End If
            If Len(strValue) < 1 Then
                Return "Administrator"
            End If
            Return strValue
        End Get
        Set(ByVal value As String)
            VIConfig.VISetConfigureValue("LastLoginName", value)
        End Set
    End Property
    ''' <summary>
    ''' Get / set the last user used to log in to a LOGIN SERVER MODE server
    ''' </summary>
    Public Property LastServerLoginName() As String
        Get
            Dim strValue As String
            strValue = VIConfig.VIGetConfigureValue("LastServerLoginName")
            If strValue Is Nothing Then
                strValue = ""
            End If
            If Len(strValue) < 1 Then
                Return "127.0.0.1"
            End If
            Return strValue
        End Get
        Set(ByVal value As String)
            VIConfig.VISetConfigureValue("LastServerLoginName", value)
        End Set
    End Property
    Private m_bFullScreenStartup As Boolean = False
    ''' <summary>
    ''' Start in full screen mode
    ''' </summary>
    Public Property FullScreenStartup() As Boolean
        Get
            Return m_bFullScreenStartup
        End Get
        Set(ByVal value As Boolean)
            m_bFullScreenStartup = value
            VIConfig.VISetConfigureValue("FullScreenStartup", IIf(value, "1", "0").ToString())
        End Set
    End Property
    Private m_bServerStatusBar As Boolean = True
    ''' <summary>
    ''' Get/Set the view of the server status bar
    ''' </summary>
    Public Property ServerStatusBar() As Boolean
        Get
            Return m_bServerStatusBar
        End Get
        Set(ByVal value As Boolean)
            m_bServerStatusBar = value
        End Set
    End Property
    Private m_iCycleTime As Integer = 5
    ''' <summary>
    ''' Get/Set the number of seconds the cycle time will be for all minis during the cycling
    ''' </summary>
    Public Property CycleTime() As Integer
        Get
            If m_iCycleTime = 0 Then m_iCycleTime = 5
            Return m_iCycleTime
        End Get
        Set(ByVal value As Integer)
            m_iCycleTime = value
            VIConfig.VISetConfigureValue("MiniCycleTime", value.ToString)
        End Set
    End Property
    Private m_iPtzCycleTime As Integer = 10
    ''' <summary>
    ''' Interval between sending watchdog commands
    ''' </summary>
    Public Property PTZCycleTime() As Integer
        Get
            Return m_iPtzCycleTime
        End Get
        Set(ByVal value As Integer)
            m_iPtzCycleTime = value
            VIConfig.VISetConfigureValue("PtzCycleTime", value.ToString)
        End Set
    End Property
    Private m_iLayoutCycleTime As Integer = 5
    ''' <summary>
    ''' Get/Set the number of seconds the cycle time will be for the layout cycling
    ''' </summary>
    Public Property LayoutCycleTime() As Integer
        Get
            Return m_iLayoutCycleTime
        End Get
        Set(ByVal value As Integer)
            If value < 1 Then value = 1
            m_iLayoutCycleTime = value
            VIConfig.VISetConfigureValue("LayoutCycleTime", value.ToString)
        End Set
    End Property
    Private m_bShowCameraName As Boolean = True
    ''' <summary>
    ''' Get/Set whether to show the camera names
    ''' </summary>
    Public Property ShowCameraName() As Boolean
        Get
            Return m_bShowCameraName
        End Get
        Set(ByVal value As Boolean)
            m_bShowCameraName = value
        End Set
    End Property
    Private m_bShowServerName As Boolean = False
    ''' <summary>
    ''' Get/Set the show of the server name
    ''' </summary>
    Public Property ShowServerName() As Boolean
        Get
            Return m_bShowServerName
        End Get
        Set(ByVal value As Boolean)
            m_bShowServerName = value
        End Set
    End Property
    Private m_bShowLayout As Boolean = True
    ''' <summary>
    ''' Get/Set whether to show the layout
    ''' </summary>
    Public Property ShowLayout() As Boolean
        Get
            Return m_bShowLayout
        End Get
        Set(ByVal value As Boolean)
            m_bShowLayout = value
        End Set
    End Property
    Private m_clrBackColor As Color = Color.FromArgb(211, 212, 214)
    ''' <summary>
    ''' Get/Set the back color
    ''' </summary>
    Public Property BackColor() As Color
        Get
            Return m_clrBackColor
        End Get
        Set(ByVal value As Color)
        End Set
    End Property
    Private m_clrFontColor As Color = Color.FromArgb(0, 0, 0)
    ''' <summary>
    ''' Get/Set the font color
    ''' </summary>
    Public Property FontColor() As Color
        Get
            Return m_clrFontColor
        End Get
        Set(ByVal value As Color)
        End Set
    End Property
    Private m_clrFMFontColor As Brush = Brushes.Black
    ''' <summary>
    ''' Get/Set the font color
    ''' </summary>
    Public Property FMFontColor() As Brush
        Get
            Return m_clrFMFontColor
        End Get
        Set(ByVal value As Brush)
            m_clrFMFontColor = value
            VIConfig.VISetConfigureValue("FMFontColor", value)
        End Set
    End Property
    Private m_clrDownColor As Color = Color.Red
    ''' <summary>
    ''' Get/Set the "down" color for bad connections
    ''' </summary>
    Public Property DownColor() As Color
        Get
            Return m_clrDownColor
        End Get
        Set(ByVal value As Color)
            m_clrDownColor = value
            VIConfig.VISetConfigureValue("PanelDownColor", m_clrDownColor)
        End Set
    End Property
    Private m_strNetworkFile As String = String.Empty
    ''' <summary>
    ''' Get/set the network file for the startup files
    ''' </summary>
    Public Property NetworkFile() As String
        Get
            Return m_strNetworkFile
        End Get
        Set(ByVal value As String)
            m_strNetworkFile = value
            VIConfig.VISetConfigureValue("UserLoginLocation", value)
        End Set
    End Property
    Private m_strCurrentUser As String
    ''' <summary>
    ''' Get/Set the current user name
    ''' </summary>
    Public Property CurrentUserName() As String
        Get
            Return m_strCurrentUser
        End Get
        Set(ByVal value As String)
            m_strCurrentUser = value
        End Set
    End Property
    Public Property FileDirectory() As String
        Get
            Dim strValue As String
            strValue = VIConfig.VIGetConfigureValue("BlackBoardFileDirectory")
            If strValue Is Nothing Then
                strValue = "C:\Images"
            End If
            If Len(strValue) < 2 Then
                strValue = "C:\Images"
            End If
            Return strValue
        End Get
        Set(ByVal value As String)
            VIConfig.VISetConfigureValue("BlackBoardFileDirectory", value)
        End Set
    End Property

    Private m_strCurrentPass As String
    ''' <summary>
    ''' Get/Set the current password
    ''' </summary>
    Public Property CurrentPassword() As String
        Get
            Return m_strCurrentPass
        End Get
        Set(ByVal value As String)
            m_strCurrentPass = value
        End Set
    End Property
    Private m_fmFont As Font = New Font("Times New Roman", CType(8, Single), CType(FontStyle.Bold, FontStyle))
    ''' <summary>
    ''' Get/Set the current font
    ''' </summary>
    Public Property FacilityMapFont() As Font
        Get
            Return m_fmFont
        End Get
        Set(ByVal value As Font)
            m_fmFont = value
            VIConfig.VISetConfigureValue("FacilityMapFont", m_fmFont)
        End Set
    End Property
    Private m_StartupType As StartupTypes = StartupTypes.SaveUserPosition
    ''' <summary>
    ''' Get/set the startup type
    ''' </summary>
    Public Property StartupType() As StartupTypes
        Get
            Return m_StartupType
        End Get
        Set(ByVal value As StartupTypes)
            m_StartupType = value
            VIConfig.VISetConfigureValue("MonitorStartupType", Val(m_StartupType).ToString)
        End Set
    End Property
    Private m_bStartupJoystick As Boolean = False
    Public Property AxisJoystickStartup() As Boolean
        Get
            Return m_bStartupJoystick
        End Get
        Set(ByVal value As Boolean)
            m_bStartupJoystick = value
            VIConfig.VISetConfigureValue("StartupAxisJoystick", IIf(value, "1", "0").ToString())
        End Set
    End Property
    Private m_bStartupLaneViewer As Boolean = False
    Public Property LaneViewerStartup() As Boolean
        Get
            Return m_bStartupLaneViewer
        End Get
        Set(ByVal value As Boolean)
            m_bStartupLaneViewer = value
            VIConfig.VISetConfigureValue("StartupLaneViewer", IIf(value, "1", "0").ToString())
        End Set
    End Property
    Private m_bUseLocalUserName As Boolean = True
    ''' <summary>
    ''' Starts with the value of the current windows logged in user
    ''' </summary>
    Public Property UserLocalUserName() As Boolean
        Get
            Return m_bUseLocalUserName
        End Get
        Set(ByVal value As Boolean)
            m_bUseLocalUserName = value
        End Set
    End Property
    Private m_LoginMode As LoginMode = LoginMode.AdministratorMode
    ''' <summary>
    ''' Get/Set the type to login (AD, Windows, Normal)
    ''' </summary>
    Public Property LoginModeType() As LoginMode
        Get
            Return m_LoginMode
        End Get
        Set(ByVal value As LoginMode)
            m_LoginMode = value
            VIConfig.VISetConfigureValue("UserLoginMode", Val(m_LoginMode).ToString)
            Dim strADInfo As String
            If m_LoginMode = LoginMode.ActiveDirectoryAdmin Or _
                m_LoginMode = LoginMode.ActiveDirectoryDatabaseMode Or _
                m_LoginMode = LoginMode.ActiveDirectoryLoginServerMode Or _
                m_LoginMode = LoginMode.ActiveDirectoryNetwork Then
                strADInfo = m_strCurrentUser & "_!VI!_" & m_strCurrentPass
                VIConfig.VISetConfigureValue("AD_SystemInfo", Crypto.EncryptString(strADInfo))
            End If
        End Set
    End Property
    Private m_bShowCustomers As Boolean = False
    ''' <summary>
    ''' Get or set the costumer information is shown on the client
    ''' </summary>
    Public Property ShowCustomerInfo() As Boolean
        Get
            Return m_bShowCustomers
        End Get
        Set(ByVal value As Boolean)
            m_bShowCustomers = value
            VIConfig.VISetConfigureValue("ShowCustomerInfo", IIf(m_bShowCustomers, "1", "0").ToString())
        End Set
    End Property
    Private m_bMiniAlwaysOnTop As Boolean = True
    ''' <summary>
    ''' Sets whether the menu bar is always on top
    ''' </summary>
    Public Property ToolbarsAlwaysOnTop() As Boolean
        Get
            Return m_bMiniAlwaysOnTop
        End Get
        Set(ByVal value As Boolean)
            m_bMiniAlwaysOnTop = value
            VIConfig.VISetConfigureValue("ToolbarsAlwaysOnTop", IIf(m_bMiniAlwaysOnTop, "1", "0").ToString())
        End Set
    End Property
    Private m_bDoubleClickSelect As Boolean = False
    ''' <summary>
    ''' Double click on the server and choose all cameras
    ''' </summary>
    Public Property DoubleClickSelect() As Boolean
        Get
            Return m_bDoubleClickSelect
        End Get
        Set(ByVal Value As Boolean)
            m_bDoubleClickSelect = Value
            VIConfig.VISetConfigureValue("DoubleClickSelect", IIf(Value, "1", "0").ToString())
        End Set
    End Property
    Private m_bDoubleClickExpand As Boolean = True
    ''' <summary>
    ''' Double click on the server to cycle the tree
    ''' </summary>
    Public Property DoubleClickExpand() As Boolean
        Get
            Return m_bDoubleClickExpand
        End Get
        Set(ByVal Value As Boolean)
            m_bDoubleClickExpand = Value
            VIConfig.VISetConfigureValue("DoubleClickExpand", IIf(Value, "1", "0").ToString())
        End Set
    End Property
    Private m_iPlayerWidth As Integer = 640
    ''' <summary>
    ''' This is the width of each player
    ''' </summary>
    Public Property iPlayerWidth() As Integer
        Get
            Return m_iPlayerWidth
        End Get
        Set(ByVal value As Integer)
            m_iPlayerWidth = value
            VIConfig.VISetConfigureValue("InitialPlayerWidth", value.ToString)
        End Set
    End Property
    Private m_iPlayerHeight As Integer = 480
    ''' <summary>
    ''' This is the height of each player
    ''' </summary>
    Public Property iPlayerHeight() As Integer
        Get
            Return m_iPlayerHeight
        End Get
        Set(ByVal value As Integer)
            m_iPlayerHeight = value
            VIConfig.VISetConfigureValue("InitialPlayerHeight", value.ToString)
        End Set
    End Property
    Private m_iAudioControlHeight As Integer = 191
    ''' <summary>
    ''' Gets the height of the audio control.  This is a constant and cannot be changed in the app.
    ''' </summary>
    Public ReadOnly Property AudioControlHeight() As Integer
        Get
            Return m_iAudioControlHeight
        End Get
    End Property
    Public Property UseDirectShow() As Boolean
        Get
            Return VI.UseDirectShow
        End Get
        Set(ByVal value As Boolean)
            VI.UseDirectShow = value
            VIConfig.VISetConfigureValue("UseDirectShow", CStr(IIf(value, "1", "0")))
        End Set
    End Property
    Private m_bLockToolbars As Boolean = False
    ''' <summary>
    ''' Sets the locked state of the toolbar 
    ''' </summary>
    Public Property LockToolbars() As Boolean
        Get
            Return m_bLockToolbars
        End Get
        Set(ByVal value As Boolean)
            m_bLockToolbars = value
            VIConfig.VISetConfigureValue("LockToolbars", CStr(IIf(value, "1", "0")))
        End Set
    End Property
    Private m_bBlockLiveViewWindow As Boolean = False
    ''' <summary>
    ''' Locks the liveview window from moving
    ''' </summary>
    Public Property BlockLiveWindowAction() As Boolean
        Get
            Return m_bBlockLiveViewWindow
        End Get
        Set(ByVal value As Boolean)
            m_bBlockLiveViewWindow = value
            VIConfig.VISetConfigureValue("BlockLiveWindowAction", CStr(IIf(value, "1", "0")))
        End Set
    End Property
    Private m_bBlockPopups As Boolean = False
    ''' <summary>
    ''' Blocks all warning popups on the client
    ''' </summary>
    Public Property BlockWarningPopups() As Boolean
        Get
            Return m_bBlockPopups
        End Get
        Set(ByVal value As Boolean)
            m_bBlockPopups = value
            VIConfig.VISetConfigureValue("BlockWarningPopups", CStr(IIf(value, "1", "0")))
        End Set
    End Property
    Private m_bBlockRulesMsgPopups As Boolean = False
    ''' <summary>
    ''' Blocks all warning popups from rules on the client
    ''' </summary>
    Public Property BlockRulesMessagePopups() As Boolean
        Get
            Return m_bBlockRulesMsgPopups
        End Get
        Set(ByVal value As Boolean)
            m_bBlockRulesMsgPopups = value
            VIConfig.VISetConfigureValue("BlockRulesMessagePopups", CStr(IIf(value, "1", "0")))
        End Set
    End Property
    Private m_bBlockRulesLayoutSwitch As Boolean = False
    ''' <summary>
    ''' Blocks all layout switching popups from rules on the client
    ''' </summary>
    Public Property BlockRulesLayoutSwitch() As Boolean
        Get
            Return m_bBlockRulesLayoutSwitch
        End Get
        Set(ByVal value As Boolean)
            m_bBlockRulesLayoutSwitch = value
            VIConfig.VISetConfigureValue("BlockRulesLayoutSwitch", CStr(IIf(value, "1", "0")))
        End Set
    End Property
    Private m_bBlockRulesInstantReplay As Boolean = False
    ''' <summary>
    ''' Blocks all instant replays popups from rules on the client
    ''' </summary>
    Public Property BlockRulesInstantReplay() As Boolean
        Get
            Return m_bBlockRulesInstantReplay
        End Get
        Set(ByVal value As Boolean)
            m_bBlockRulesInstantReplay = value
            VIConfig.VISetConfigureValue("BlockRulesInstantReplay", CStr(IIf(value, "1", "0")))
        End Set
    End Property
    Private m_bLiveAlwaysOnTop As Boolean = True
    ''' <summary>
    ''' Live windows always on top of all other apps
    ''' </summary>
    Public Property LiveAlwaysOnTop() As Boolean
        Get
            Return m_bLiveAlwaysOnTop
        End Get
        Set(ByVal value As Boolean)
            m_bLiveAlwaysOnTop = value
            VIConfig.VISetConfigureValue("LiveWindowOnTop", CStr(IIf(value, "1", "0")))
        End Set
    End Property
    Private m_amAudioOnMotion As VITypes.AudioMode = VITypes.AudioMode.SystemDefaultBeepAudio
    ''' <summary>
    ''' Beep on motion setting.
    ''' </summary>
    Public Property BeepOnMotion() As VITypes.AudioMode
        Get
            Return m_amAudioOnMotion
        End Get
        Set(ByVal value As VITypes.AudioMode)
            m_amAudioOnMotion = value
            VIConfig.VISetConfigureValue("BeepOnMotion", CInt(m_amAudioOnMotion).ToString)
        End Set
    End Property
    Private m_amAudioAW As VITypes.AudioMode = VITypes.AudioMode.SystemDefaultBeepAudio
    ''' <summary>
    ''' Beep on Alarm option.
    ''' </summary>
    Public Property BeepOnAlarmWindow() As VITypes.AudioMode
        Get
            Return m_amAudioAW
        End Get
        Set(ByVal value As VITypes.AudioMode)
            m_amAudioAW = value
            VIConfig.VISetConfigureValue("AudioModeAW", CInt(m_amAudioAW).ToString)
        End Set
    End Property
    Private m_bSingleLiveWindow As Boolean = True
    ''' <summary>
    ''' If there is a new live window event and one is already active, close the older one
    ''' </summary>
    Public Property SingleLiveWindow() As Boolean
        Get
            Return m_bSingleLiveWindow
        End Get
        Set(ByVal value As Boolean)
            m_bSingleLiveWindow = value
            VIConfig.VISetConfigureValue("SingleLiveWindow", CStr(IIf(value, "1", "0")))
        End Set
    End Property
    Private m_bMainScreenAnalogPtz As Boolean = True
    ''' <summary>
    ''' Select power zoom/analog PTZ is allowed on the MAIN SCREEN.  (Allow them to do Digital ptz on MAIN SCREEN)
    ''' </summary>
    Public Property MainScreenAnalogPtz() As Boolean
        Get
            Return m_bMainScreenAnalogPtz
        End Get
        Set(ByVal value As Boolean)
            m_bMainScreenAnalogPtz = value
            VIConfig.VISetConfigureValue("MainScreenAnalogPtz", CStr(IIf(value, "1", "0")))
        End Set
    End Property
    Private m_bMainScreenDigitalPtzForOptical As Boolean = False
    ''' <summary>
    ''' Select power zoom/analog PTZ is allowed on the MAIN SCREEN.  (Allow them to do Digital ptz on MAIN SCREEN)
    ''' </summary>
    Public Property MainScreenDigitalPtzForOptical() As Boolean
        Get
            Return m_bMainScreenDigitalPtzForOptical
        End Get
        Set(ByVal value As Boolean)
            m_bMainScreenDigitalPtzForOptical = value
            VIConfig.VISetConfigureValue("MainScreenDigitalPtzForOptical", CStr(IIf(value, "1", "0")))
        End Set
    End Property
    Private m_bMainScreenDigitalPtz As Boolean = True
    ''' <summary>
    ''' Digital ptz is allowed on the MAIN SCREEN
    ''' </summary>
    Public Property MainScreenDigitalPtz() As Boolean
        Get
            Return m_bMainScreenDigitalPtz
        End Get
        Set(ByVal value As Boolean)
            m_bMainScreenDigitalPtz = value
            VIConfig.VISetConfigureValue("MainScreenDigitalPtz", CStr(IIf(value, "1", "0")))
        End Set
    End Property
    Private m_bStartupArchiveTree As Boolean = True
    ''' <summary>
    ''' Start the program with the archive tree opened or collapsed
    ''' </summary>
    Public Property StartupArchiveTree() As Boolean
        Get
            Return m_bStartupArchiveTree
        End Get
        Set(ByVal value As Boolean)
            m_bStartupArchiveTree = value
            VIConfig.VISetConfigureValue("StartupArchiveTree", CStr(IIf(value, "1", "0")))
        End Set
    End Property
    Private m_bSynchSingle As Boolean
    Public Property SynchSingleCam() As Boolean
        Get
            Return m_bSynchSingle
        End Get
        Set(ByVal value As Boolean)
            m_bSynchSingle = value
            VIConfig.VISetConfigureValue("SynchSingle", CStr(IIf(value, "1", "0")))
        End Set
    End Property
    Private m_bSynchQuad As Boolean
    Public Property SynchQuadCam() As Boolean
        Get
            Return m_bSynchQuad
        End Get
        Set(ByVal value As Boolean)
            m_bSynchQuad = value
            VIConfig.VISetConfigureValue("SynchQuad", CStr(IIf(value, "1", "0")))
        End Set
    End Property
    Private m_bSynchNine As Boolean
    Public Property SynchNineCam() As Boolean
        Get
            Return m_bSynchNine
        End Get
        Set(ByVal value As Boolean)
            m_bSynchNine = value
            VIConfig.VISetConfigureValue("SynchNine", CStr(IIf(value, "1", "0")))
        End Set
    End Property
    Private m_bSynchSixteen As Boolean
    Public Property SynchSixteenCam() As Boolean
        Get
            Return m_bSynchSixteen
        End Get
        Set(ByVal value As Boolean)
            m_bSynchSixteen = value
            VIConfig.VISetConfigureValue("SynchSixteen", CStr(IIf(value, "1", "0")))
        End Set
    End Property
    Private m_bStartupFM As Boolean = False
    Public Property StartupFacilityMap() As Boolean
        Get
            Return m_bStartupFM
        End Get
        Set(ByVal value As Boolean)
            m_bStartupFM = value
            VIConfig.VISetConfigureValue("StartupFacilityMap", CStr(IIf(value, "1", "0")))
        End Set
    End Property
    Private m_iStartupFM As Integer
    Public Property StartupFMId() As Integer
        Get
            Return m_iStartupFM
        End Get
        Set(ByVal value As Integer)
            m_iStartupFM = value
            VIConfig.VISetConfigureValue("StartupFacilityMapID", CInt(value).ToString)
        End Set
    End Property
    Private m_bArchiveAudio As Boolean
    Public Property ArchiveAudio() As Boolean
        Get
            Return m_bArchiveAudio
        End Get
        Set(ByVal value As Boolean)
            m_bArchiveAudio = value
        End Set
    End Property
    Private m_bArchivePtz As Boolean
    Public Property ArchivePtz() As Boolean
        Get
            Return m_bArchivePtz
        End Get
        Set(ByVal value As Boolean)
            m_bArchivePtz = value
        End Set
    End Property
    Private m_bArchiveDecoder As Boolean
    Public Property ArchiveDecoder() As Boolean
        Get
            Return m_bArchiveDecoder
        End Get
        Set(ByVal value As Boolean)
            m_bArchiveDecoder = value
        End Set
    End Property
    Private m_bArchiveAxisJoystick As Boolean
    Public Property ArchiveJoystick() As Boolean
        Get
            Return m_bArchiveAxisJoystick
        End Get
        Set(ByVal value As Boolean)
            m_bArchiveAxisJoystick = value
        End Set
    End Property
    Private m_bUseDXWithPtzCameras As Boolean = False
    Public Property UseDXForPTZ() As Boolean
        Get
            Return m_bUseDXWithPtzCameras
        End Get
        Set(ByVal value As Boolean)
            m_bUseDXWithPtzCameras = value
            VIConfig.VISetConfigureValue("UseDDForPTZ", CStr(IIf(value, "1", "0")))
        End Set
    End Property
    Private m_bUseMJPEG As Boolean = True
    Public Property UseMJPEG() As Boolean
        Get
            Return m_bUseMJPEG
        End Get
        Set(ByVal value As Boolean)
            m_bUseMJPEG = value
            VIConfig.VISetConfigureValue("UseMJPEGForCreatingClips", CStr(IIf(value, "1", "0")))
        End Set
    End Property

    Private m_bEnableWatermark As Boolean = True
    Public Property EnableWatermark() As Boolean
        Get
            Return m_bEnableWatermark
        End Get
        Set(ByVal value As Boolean)
            m_bEnableWatermark = value
            VIConfig.VISetConfigureValue("EnableWatermark", CStr(IIf(value, "1", "0")))
        End Set
    End Property
    Private m_bRedFlash As Boolean = False
    Public Property RedFlash() As Boolean
        Get
            Return m_bRedFlash
        End Get
        Set(ByVal value As Boolean)
            m_bRedFlash = value
            VIConfig.VISetConfigureValue("FlashPanelRed", CStr(IIf(value, "1", "0")))
        End Set
    End Property
    Private m_iFlashTime As Integer = 20
    Public Property RedFlashTime() As Integer
        Get
            Return m_iFlashTime
        End Get
        Set(ByVal value As Integer)
            m_iFlashTime = value
            VIConfig.VISetConfigureValue("FlashPanelRedTime", CStr(value))
        End Set
    End Property
    Private m_bEnableAutoLogin As Boolean = False
    Public Property EnableAutoLogin() As Boolean
        Get
            Return m_bEnableAutoLogin
        End Get
        Set(ByVal value As Boolean)
            m_bEnableAutoLogin = value
            VIConfig.VISetConfigureValue("EnableAutoLogin", CStr(IIf(value, "1", "0")))
        End Set
    End Property
    Private m_strAutoLoginUser As String = String.Empty
    Public Property AutoLoginUser() As String
        Get
            Return m_strAutoLoginUser
        End Get
        Set(ByVal value As String)
            m_strAutoLoginUser = value
            VIConfig.VISetConfigureValue("AutoLoginUser", value)
        End Set
    End Property
    Private m_strAutoLoginPass As String = String.Empty
    Public Property AutoLoginPass() As String
        Get
            If m_strAutoLoginPass.Length > 0 Then
                Return Crypto.DecryptString(m_strAutoLoginPass)
            End If
            Return m_strAutoLoginPass
        End Get
        Set(ByVal value As String)
            m_strAutoLoginPass = Crypto.EncryptString(value)
            VIConfig.VISetConfigureValue("AutoLoginPass", Crypto.EncryptString(value))
        End Set
    End Property
    Private m_bVerifyADLogin As Boolean = False
    Public Property VerifyADLogin() As Boolean
        Get
            Return m_bVerifyADLogin
        End Get
        Set(ByVal value As Boolean)
            m_bVerifyADLogin = value
            VIConfig.VISetConfigureValue("VerifyADLogin", IIf(value, "1", "0").ToString())
        End Set
    End Property
    Private m_iLastStartX As Integer
    Public Property LastStartX() As Integer
        Get
            Return m_iLastStartX
        End Get
        Set(ByVal value As Integer)
            m_iLastStartX = value
            VIConfig.VISetConfigureValue("LastStartX", CStr(value))
        End Set
    End Property
    Private m_iLastStartY As Integer
    Public Property LastStartY() As Integer
        Get
            Return m_iLastStartY
        End Get
        Set(ByVal value As Integer)
            m_iLastStartY = value
            VIConfig.VISetConfigureValue("LastStartY", CStr(value))
        End Set
    End Property
    Private m_iLastStartWidth As Integer
    Public Property LastStartWidth() As Integer
        Get
            Return m_iLastStartWidth
        End Get
        Set(ByVal value As Integer)
            m_iLastStartWidth = value
            VIConfig.VISetConfigureValue("LastStartWidth", CStr(value))
        End Set
    End Property
    Private m_iLastStartHeight As Integer
    Public Property LastStartHeight() As Integer
        Get
            Return m_iLastStartHeight
        End Get
        Set(ByVal value As Integer)
            m_iLastStartHeight = value
            VIConfig.VISetConfigureValue("LastStartHeight", CStr(value))
        End Set
    End Property
    Private m_bLastStartMaximized As Boolean
    Public Property LastStartMaximized() As Boolean
        Get
            Return m_bLastStartMaximized
        End Get
        Set(ByVal value As Boolean)
            m_bLastStartMaximized = value
            VIConfig.VISetConfigureValue("LastStartMaximized", CStr(IIf(value, "1", "0")))
        End Set
    End Property
    Private m_bSynchCachingMode As Boolean = False
    Public Property UseSynchCachingMode() As Boolean
        Get
            Return m_bSynchCachingMode
        End Get
        Set(ByVal value As Boolean)
            m_bSynchCachingMode = value
            VIConfig.VISetConfigureValue("UseSynchCaching", CStr(IIf(value, "1", "0")))
        End Set
    End Property
    Private m_strFile As String
    Private m_hshPanomorphStatus As Hashtable = New Hashtable
    ''' <summary>
    ''' Saves the cameraid to panorphsettings to be saved
    ''' </summary>
    Public Property PanamorphConfiguration(ByVal iCameraID As Integer) As PanamorphSettings
        Get
            If iCameraID <= 0 OrElse _
                m_hshPanomorphStatus(iCameraID) Is Nothing OrElse _
                m_hshPanomorphStatus.Count = 0 OrElse Not _
                    m_hshPanomorphStatus.ContainsKey(iCameraID) Then
                Return Nothing
            End If
            Try
                Return CType(m_hshPanomorphStatus(iCameraID), PanamorphSettings)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal value As PanamorphSettings)
            If m_hshPanomorphStatus Is Nothing Then
                m_hshPanomorphStatus = New Hashtable
            End If
            If m_hshPanomorphStatus.ContainsKey(iCameraID) Then
                m_hshPanomorphStatus(iCameraID) = value
            Else
                m_hshPanomorphStatus.Add(iCameraID, value)
            End If
            VIConfig.VISetConfigureValue("360CameraConfig", m_hshPanomorphStatus)
        End Set
    End Property

    Private m_bForceAlertsToShow As Boolean = False
    ''' <summary>
    ''' If this is true, it will override anything on the snapshot info
    ''' and on the alert info
    ''' </summary>
    Public Property ForceAlertsToBeSeen() As Boolean
        Get
            Return m_bForceAlertsToShow
        End Get
        Set(ByVal value As Boolean)
            m_bForceAlertsToShow = value
            VIConfig.VISetConfigureValue("ForceAlertsToShow", CStr(IIf(value, "1", "0")))
        End Set
    End Property

    Private m_bShowForceAspect As Boolean = False
    ''' <summary>
    ''' Show the "Force Aspect Ratio" buttons on the toolbar
    ''' </summary>
    Public Property ForceAspectRatioButtons() As Boolean
        Get
            Return m_bShowForceAspect
        End Get
        Set(ByVal value As Boolean)
            m_bShowForceAspect = value
            VIConfig.VISetConfigureValue("ForceAspectRatioButtons", CStr(IIf(value, "1", "0")))
        End Set
    End Property

    Public Property FailoverCheck As Boolean
        Get
            Return m_bFailoverCheck
        End Get
        Set(value As Boolean)
            m_bFailoverCheck = value
            VIConfig.VISetConfigureValue("FailoverMonitoring", value.ToString())
        End Set
    End Property
    Private m_iScrollingEventItems As Integer = 50
    Public Property EventItems As Integer
        Get
            Return m_iScrollingEventItems
        End Get
        Set(ByVal value As Integer)
            m_iScrollingEventItems = value
            VIConfig.VISetConfigureValue("ScrollingEventItems", value.ToString())
        End Set
    End Property

    Private m_bFailoverCheck As Boolean = False
#End Region
#End Region
#Region "Public functions"
    ''' <summary>
    ''' Initialization
    ''' </summary>
    Public Sub New()
        ' Set User Options
        LoadOptions()
        m_userOptions = New MonitorOptionsUserBased
    End Sub
    ''' <summary>
    ''' Load options not based on the user
    ''' </summary>
    Public Sub LoadOptions()
        Dim x As MonitorUser
        Dim strValue As String = VIConfig.VIGetConfigureValue("LastStartX")
        Me.m_iLastStartX = CInt(Val(strValue))
        strValue = VIConfig.VIGetConfigureValue("LastStartY")
        Me.m_iLastStartY = CInt(Val(strValue))
        strValue = VIConfig.VIGetConfigureValue("LastStartHeight")
        Me.m_iLastStartHeight = CInt(Val(strValue))
        strValue = VIConfig.VIGetConfigureValue("LastStartWidth")
        Me.m_iLastStartWidth = CInt(Val(strValue))
        strValue = VIConfig.VIGetConfigureValue("LastStartMaximized")
        If strValue = "0" Then
            Me.m_bLastStartMaximized = False
        Else
            Me.m_bLastStartMaximized = True
        End If
        strValue = VIConfig.VIGetConfigureValue("ExitConfirm")
        If strValue Is Nothing Then strValue = String.Empty

        If strValue = "0" Then Me.m_bExitConfirm = False
        strValue = VIConfig.VIGetConfigureValue("VerifyADLogin")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "1" Then Me.m_bVerifyADLogin = True
        strValue = VIConfig.VIGetConfigureValue("EnableLaneViewer")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "1" Then Me.m_bEnableLaneViewer = True
        strValue = VIConfig.VIGetConfigureValue("LaneViewerLockdown")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "1" Then Me.m_bLaneViewerLockdown = True
        strValue = VIConfig.VIGetConfigureValue("UseSynchCaching")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "1" Then Me.m_bSynchCachingMode = True
        strValue = VIConfig.VIGetConfigureValue("EnableWatermark")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "0" Then Me.m_bEnableWatermark = False
        strValue = VIConfig.VIGetConfigureValue("UseMJPEGForCreatingClips")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "0" Then Me.m_bUseMJPEG = False
        strValue = VIConfig.VIGetConfigureValue("ShowFMServerName")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "1" Then Me.m_bFMServerName = True
        strValue = VIConfig.VIGetConfigureValue("ShowLayoutServerName")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "1" Then Me.m_bLayoutServerName = True
        strValue = VIConfig.VIGetConfigureValue("UseMaintenanceMode")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "0" Then Me.m_bUseMaintenanceMode = False
        strValue = VIConfig.VIGetConfigureValue("AutoUpgrade")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "0" Then Me.m_bAutoUpgrade = False
        strValue = VIConfig.VIGetConfigureValue("AudioMode")
        If Val(strValue) = 0 Then strValue = "2"
        Me.m_amAudioMode = CInt(Val(strValue))
        strValue = VIConfig.VIGetConfigureValue("AudioModeLpr")
        If Val(strValue) = 0 Then strValue = "1"
        Me.m_amAudioLPR = CInt(Val(strValue))
        strValue = VIConfig.VIGetConfigureValue("AudioModeAW")
        If Val(strValue) = 0 Then strValue = "0"
        Me.m_amAudioAW = CInt(Val(strValue))
        strValue = VIConfig.VIGetConfigureValue("TaskAudioFile")
        Me.m_strTaskAudio = strValue
        strValue = VIConfig.VIGetConfigureValue("MotionAudioFile")
        Me.m_strMotionAudio = strValue
        strValue = VIConfig.VIGetConfigureValue("LPRAudioFile")
        Me.m_strLPRAudio = strValue
        strValue = VIConfig.VIGetConfigureValue("AWAudioFile")
        Me.m_strAWAudio = strValue
        strValue = VIConfig.VIGetConfigureValue("MaximumViewableCameras")
        If String.IsNullOrEmpty(strValue) Then strValue = "0"
        If Val(strValue) < 0 Then strValue = "0"
        Me.m_iMaximumViewableCameras = CInt(Val(strValue))
        strValue = VIConfig.VIGetConfigureValue("MachineType")
        If String.IsNullOrEmpty(strValue) Then strValue = "1"
        If Val(strValue) < 0 Then strValue = "0"
        If Val(strValue) > 3 Then strValue = "3"
        Me.m_iMachineType = CInt(Val(strValue))
        strValue = VIConfig.VIGetConfigureValue("StandardSecurityLevel")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = VALID_SECURE_KEY Then
            Me.m_bEnableSecurity = False
        End If
        strValue = VIConfig.VIGetConfigureValue("LayoutToolbarView")
        If strValue Is Nothing Then strValue = String.Empty

        If strValue = "0" Then
            Me.m_bLayoutsToolbar = False
        End If
        strValue = VIConfig.VIGetConfigureValue("ForceRecordDuration")
        If strValue Is Nothing Then strValue = "30"
        If Val(strValue) = 0 Then strValue = "30"
        Me.m_iForceRecordMinutes = CInt(Val(strValue))
        strValue = VIConfig.VIGetConfigureValue("WideLayoutToolbarView")
        If strValue Is Nothing Then strValue = String.Empty

        If strValue = "0" Then
            Me.m_bWideLayoutToolbar = False
        End If
        strValue = VIConfig.VIGetConfigureValue("ArchiveTree")
        If strValue Is Nothing Then strValue = String.Empty

        If strValue = "0" Then
            Me.m_bArchiveTree = False
        End If
        strValue = VIConfig.VIGetConfigureValue("BlockLiveWindowAction")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "1" Then
            Me.m_bBlockLiveViewWindow = True
        End If
        strValue = VIConfig.VIGetConfigureValue("StartupFacilityMap")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "1" Then Me.m_bStartupFM = True
        strValue = VIConfig.VIGetConfigureValue("StartupPaused")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "1" Then Me.m_bStartPaused = True

        strValue = VIConfig.VIGetConfigureValue("StartupAxisJoystick")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "1" Then Me.m_bStartupJoystick = True
        strValue = VIConfig.VIGetConfigureValue("StartupLaneViewer")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "1" Then Me.m_bStartupLaneViewer = True
        strValue = VIConfig.VIGetConfigureValue("HideEnterpriseView")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "1" Then Me.m_bHideEnterpriseView = True
        strValue = VIConfig.VIGetConfigureValue("HideMenuOnStartup")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "1" Then Me.m_bHideMenusOnStartup = True
        strValue = VIConfig.VIGetConfigureValue("StartupFacilityMapID")
        If strValue Is Nothing Then strValue = "0"
        Me.m_iStartupFM = CInt(Val(strValue))
        strValue = VIConfig.VIGetConfigureValue("SynchSingle")
        If Val(strValue) = 1 Then Me.m_bSynchSingle = True
        strValue = VIConfig.VIGetConfigureValue("SynchQuad")
        If Val(strValue) = 1 Then Me.m_bSynchQuad = True
        strValue = VIConfig.VIGetConfigureValue("SynchNine")
        If Val(strValue) = 1 Then Me.m_bSynchNine = True
        strValue = VIConfig.VIGetConfigureValue("SynchSixteen")
        If Val(strValue) = 1 Then Me.m_bSynchSixteen = True
        strValue = VIConfig.VIGetConfigureValue("BlockWarningPopups")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "1" Then Me.m_bBlockPopups = True
        strValue = VIConfig.VIGetConfigureValue("UseSentryQuadView")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "1" Then Me.m_bSentryQuadView = True
        strValue = VIConfig.VIGetConfigureValue("ShowAssociations")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "1" Then Me.m_bShowAssociations = True
        CameraVideoSettingsAdvanced.ShowAssociations = Me.m_bShowAssociations
        strValue = VIConfig.VIGetConfigureValue("PlaybackDownSample")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "1" Then Me.m_bPlaybackDownSample = True
        strValue = VIConfig.VIGetConfigureValue("BlockRulesMessagePopups")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "1" Then
            Me.m_bBlockRulesMsgPopups = True
        Else
            Me.m_bBlockRulesMsgPopups = False
        End If
        strValue = VIConfig.VIGetConfigureValue("RedOutlineOnLiveWindow")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "1" Then Me.m_bRedOutlineOnLiveWindow = True
        LiveWindowEx.RedOutline = Me.m_bRedOutlineOnLiveWindow
        strValue = VIConfig.VIGetConfigureValue("FacilityMapShow4Camera")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "1" Then Me.m_bFacilityMapShow4Camera = True
        strValue = VIConfig.VIGetConfigureValue("IntegrateFacilityMap")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "1" Then Me.m_bIntegrateFM = True
        strValue = VIConfig.VIGetConfigureValue("BlockRulesLayoutSwitch")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "1" Then
            Me.m_bBlockRulesLayoutSwitch = True
        Else
            Me.m_bBlockRulesLayoutSwitch = False
        End If
        strValue = VIConfig.VIGetConfigureValue("BlockRulesInstantReplay")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "1" Then
            Me.m_bBlockRulesInstantReplay = True
        Else
            Me.m_bBlockRulesInstantReplay = False
        End If
        strValue = VIConfig.VIGetConfigureValue("ForceAspectRatio")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "1" Then Me.m_bAspectRatio = True
        strValue = VIConfig.VIGetConfigureValue("StartLayoutMode")
        If strValue Is Nothing Then strValue = "0"
        If Val(strValue) > 1 Then strValue = "1"
        Me.m_iStartLayoutMode = CInt(Val(strValue))
        strValue = VIConfig.VIGetConfigureValue("UseLowBandwidthMode")
        If strValue Is Nothing Then strValue = "0"
        If Val(strValue) >= 1 Then Me.m_smLowBandwidth = CByte(CInt(strValue))
        strValue = VIConfig.VIGetConfigureValue("StartLayoutID")
        If strValue Is Nothing Then strValue = "0"
        Me.m_iStartLayoutID = CInt(Val(strValue))
        strValue = VIConfig.VIGetConfigureValue("StartLayoutName")
        If strValue Is Nothing Then strValue = ""
        Me.m_strStartLayoutName = strValue
        strValue = VIConfig.VIGetConfigureValue("UsePTZZoom")
        If strValue Is Nothing Then strValue = ""
        If strValue = "1" Then Me.m_bUsePTZZoom = True
        strValue = VIConfig.VIGetConfigureValue("ShowEventViewer")
        If strValue Is Nothing Then strValue = ""
        If strValue = "1" Then Me.m_bShowEventViewer = True
        strValue = VIConfig.VIGetConfigureValue("ViewAudioControls")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "0" Then
            Me.m_bAudioControls = False
        End If
        strValue = VIConfig.VIGetConfigureValue("SnapshotCameraName")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "0" Then
            Me.m_bSnapshotShowCameraName = False
        End If

        strValue = VIConfig.VIGetConfigureValue("SnapshotDate")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "0" Then
            Me.m_bSnapshotShowDate = False
        End If

        strValue = VIConfig.VIGetConfigureValue("PTZControls")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "0" Then
            Me.m_bPtzControls = False
        End If

        strValue = VIConfig.VIGetConfigureValue("PauseMainScreenOnLive")
        If strValue Is Nothing Then strValue = String.Empty

        If strValue = "1" Then
            Me.m_bPauseMainScreenOnLive = True
        End If

        strValue = VIConfig.VIGetConfigureValue("StartupArchiveTree")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "0" Then
            Me.m_bStartupArchiveTree = False
        End If
        strValue = VIConfig.VIGetConfigureValue("LockToolbars")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "1" Then
            Me.m_bLockToolbars = True
        End If
        strValue = VIConfig.VIGetConfigureValue("UseDDForPTZ")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "1" Then
            Me.m_bUseDXWithPtzCameras = True
        End If
        strValue = VIConfig.VIGetConfigureValue("BeepOnMotion")
        If strValue Is Nothing Then strValue = "1"

        Me.m_amAudioOnMotion = CInt(Val(strValue))


        strValue = VIConfig.VIGetConfigureValue("DoubleClickSelect")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "1" Then
            Me.m_bDoubleClickSelect = True
        End If

        strValue = VIConfig.VIGetConfigureValue("DoubleClickExpand")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "0" Then
            Me.m_bDoubleClickExpand = False
        End If

        strValue = VIConfig.VIGetConfigureValue("FullScreenStartup")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "1" Then
            Me.m_bFullScreenStartup = True
        End If
        strValue = VIConfig.VIGetConfigureValue("CameraRecordTypeChange")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "1" Then
            Me.m_bCameraRecordTypeChange = True
        End If

        strValue = VIConfig.VIGetConfigureValue("LoginToolbar")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "0" Then Me.m_bLoginToolbar = False
        strValue = VIConfig.VIGetConfigureValue("CycleThroughSingleServer")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "0" Then
            Me.m_bCycleThroughSingleServer = False
        End If

        strValue = VIConfig.VIGetConfigureValue("ObjectSearchEnable")
        If strValue Is Nothing Then strValue = String.Empty
        If Val(strValue) > 0 Then
            Me.m_bShowObjectSearch = True
        End If

        strValue = VIConfig.VIGetConfigureValue("FilePrintOptionsToolbarView")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "0" Then
            Me.m_bFilePrintOptionsToolbar = False
        End If
        strValue = VIConfig.VIGetConfigureValue("AlarmLiveWindow")
        If strValue = "0" Then Me.m_bAlarmLiveWindow = False
        strValue = VIConfig.VIGetConfigureValue("AlarmOpenFm")
        If strValue = "0" Then Me.m_bAlarmOpenFm = False
        strValue = VIConfig.VIGetConfigureValue("AlarmPlaySound")
        If strValue = "1" Then Me.m_bAlarmPlaySound = True
        strValue = VIConfig.VIGetConfigureValue("AlarmSound")
        Me.m_strAlarmWav = strValue
        strValue = VIConfig.VIGetConfigureValue("EnableJoystick")
        If strValue Is Nothing Then strValue = "0"
        If Val(strValue) > 0 Then
            Me.m_bEnableJoystick = True
        End If

        strValue = VIConfig.VIGetConfigureValue("MiniCycleTime")
        If strValue Is Nothing Then
            strValue = "5"
        End If
        If strValue = "0" Then strValue = "5" ' nice hack

        Me.m_iCycleTime = CInt(Val(strValue))
        strValue = VIConfig.VIGetConfigureValue("PtzCycleTime")
        If strValue Is Nothing OrElse strValue = "" Then
            strValue = "10"
        End If
        If strValue = "0" Then strValue = "10"
        Me.m_iPtzCycleTime = CInt(Val(strValue))
        strValue = VIConfig.VIGetConfigureValue("LayoutCycleTime")
        If strValue Is Nothing OrElse strValue = "" Then
            strValue = "5"
        End If
        If Val(strValue) = 0 Then strValue = "5" ' nice hack
        Me.m_iLayoutCycleTime = CInt(Val(strValue))
        strValue = VIConfig.VIGetConfigureValue("ShowLayout")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "0" Then
            Me.m_bShowLayout = False
        End If
        strValue = VIConfig.VIGetConfigureValue("SingleLiveWindow")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "0" Then
            Me.m_bSingleLiveWindow = False
        End If
        strValue = VIConfig.VIGetConfigureValue("ShowCustomerInfo")
        If Val(strValue) > 0 Then
            Me.m_bShowCustomers = True
        End If
        strValue = VIConfig.VIGetConfigureValue("HideSnapShot")
        If Val(strValue) > 0 Then
            Me.m_bHideSnapShot = True
        End If
        strValue = VIConfig.VIGetConfigureValue("ShowServerName")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "1" Then
            Me.m_bShowServerName = True
        End If
        strValue = VIConfig.VIGetConfigureValue("UseDirectShow")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "1" Then
            VI.UseDirectShow = True
        End If
        strValue = VIConfig.VIGetConfigureValue("ToolbarsAlwaysOnTop")
        If strValue Is Nothing Then
            strValue = "1"
        End If
        If Val(strValue) = 0 Then
            Me.m_bMiniAlwaysOnTop = False
        End If

        strValue = VIConfig.VIGetConfigureValue("BurnCameraName")
        If strValue Is Nothing Then
            strValue = "0"
        End If
        If Val(strValue) = 1 Then
            Me.m_bShowBurnCameraName = True
            VI.gDoCameraTitleWaterMark = True
        End If

        strValue = VIConfig.VIGetConfigureValue("ShowCameraName")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "0" Then
            Me.m_bShowCameraName = False
        End If
        strValue = VIConfig.VIGetConfigureValue("UseFileDatabase")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "1" Then
            Me.m_bUseFileDatabase = True
        End If

        strValue = VIConfig.VIGetConfigureValue("LiveWindowOnTop")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "0" Then Me.m_bLiveAlwaysOnTop = False

        strValue = VIConfig.VIGetConfigureValue("MainScreenAnalogPtz")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "0" Then Me.m_bMainScreenAnalogPtz = False

        strValue = VIConfig.VIGetConfigureValue("MainScreenDigitalPtzForOptical")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "1" Then Me.m_bMainScreenDigitalPtzForOptical = True

        strValue = VIConfig.VIGetConfigureValue("UnwarpDownsampleRatio")
        If strValue Is Nothing Then strValue = "1"
        Me.m_iUnwarpDownsampleRatio = CInt(Val(strValue))
        If m_iUnwarpDownsampleRatio < 0 Then m_iUnwarpDownsampleRatio = 0
        If m_iUnwarpDownsampleRatio > 3 Then m_iUnwarpDownsampleRatio = 3
        strValue = VIConfig.VIGetConfigureValue("MainScreenDigitalPtz")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "0" Then
            Me.m_bMainScreenDigitalPtz = False
        End If
        strValue = VIConfig.VIGetConfigureValue("MonitorStartupType")
        If strValue Is Nothing Then strValue = "0"
        If Val(strValue) = Val(StartupTypes.SaveGlobalPosition) Then
            Me.m_StartupType = StartupTypes.SaveGlobalPosition
        ElseIf Val(strValue) = Val(StartupTypes.DoNotSavePositon) Then
            Me.m_StartupType = StartupTypes.DoNotSavePositon
        Else
            Me.m_StartupType = StartupTypes.SaveUserPosition
        End If

        strValue = VIConfig.VIGetConfigureValue("EnableLiveViewLowCPUMode")
        If Val(strValue) = 1 Then
            m_bDecodeMotion = True
            Elvivex.LIB.MediaShare.m_bEnableLiveViewLowCPUMode = m_bDecodeMotion
        End If

        strValue = VIConfig.VIGetConfigureValue("EnableHardwareDecoder")
        If strValue = "0" Then
            m_EnableHardwareDecoder = False
            Elvivex.LIB.MediaShare.EnableHardwareDecoder = m_EnableHardwareDecoder
        Else
            m_EnableHardwareDecoder = True
            Elvivex.LIB.MediaShare.EnableHardwareDecoder = m_EnableHardwareDecoder
        End If

        Dim value As Object = VIConfig.VIGetSerializedObject("PanelDownColor")
        If value IsNot Nothing AndAlso value.GetType Is GetType(Color) Then
            Me.m_clrDownColor = CType(value, Color)
        End If
        value = VIConfig.VIGetSerializedObject("FMFontColor")
        If value IsNot Nothing AndAlso _
            value.GetType Is GetType(Brush) Then
            Me.m_clrFMFontColor = CType(value, Brush)
        End If
        value = VIConfig.VIGetSerializedObject("FacilityMapFont")
        If value IsNot Nothing AndAlso value.GetType Is GetType(Font) Then
            Me.m_fmFont = CType(value, Font)
        End If
        value = VIConfig.VIGetSerializedObject("360CameraConfig")
        If value IsNot Nothing AndAlso _
            value.GetType Is GetType(Hashtable) Then
            Me.m_hshPanomorphStatus = CType(value, Hashtable)
        End If
        strValue = VIConfig.VIGetConfigureValue("UserLoginMode")
        If strValue Is Nothing Then
            strValue = "0" ' nice hack
        End If
        If Val(strValue) > LoginMode.ActiveDirectoryLoginServerMode Then strValue = "0"
        Me.m_LoginMode = CInt(Val(strValue))
        strValue = VIConfig.VIGetConfigureValue("UserLoginLocation")
        m_strNetworkFile = strValue
        strValue = VIConfig.VIGetConfigureValue("InitialPlayerWidth")
        If Val(strValue) > 0 Then
            Me.m_iPlayerWidth = CInt(Val(strValue))
        End If

        strValue = VIConfig.VIGetConfigureValue("ScrollingEventItems")
        If Val(strValue) > 0 Then
            Me.m_iScrollingEventItems = CInt(Val(strValue))
        End If
        strValue = VIConfig.VIGetConfigureValue("InitialPlayerHeight")
        If Val(strValue) > 0 Then
            Me.m_iPlayerHeight = CInt(Val(strValue))
        End If
        strValue = VIConfig.VIGetConfigureValue("FlashPanelRed")
        If strValue Is Nothing Then strValue = "0"
        If Val(strValue) > 0 Then
            Me.m_bRedFlash = True
        End If
        strValue = VIConfig.VIGetConfigureValue("RebootOption")
        If strValue Is Nothing Then strValue = "0"
        If Val(strValue) > 0 Then
            Me.m_bRebootOption = True
        End If
        strValue = VIConfig.VIGetConfigureValue("EnablePTZLockdown")
        If strValue Is Nothing Then strValue = "0"
        If Val(strValue) > 0 Then
            Me.m_bEnablePTZLockdown = True
        End If
        strValue = VIConfig.VIGetConfigureValue("FailoverMonitoring")
        If strValue Is Nothing Then strValue = "0"
        If Val(strValue) > 0 Then
            Me.m_bFailoverCheck = True
        End If
        strValue = VIConfig.VIGetConfigureValue("ForceAspectRatioButtons")
        If strValue Is Nothing Then strValue = "0"
        If Val(strValue) > 0 Then
            Me.m_bShowForceAspect = True
        End If
        strValue = VIConfig.VIGetConfigureValue("FlashPanelRedTime")
        If strValue Is Nothing Then strValue = "20"
        If Val(strValue) > 0 Then
            Me.m_iFlashTime = CInt(Val(strValue))
        End If
        strValue = VIConfig.VIGetConfigureValue("AutoLoginPass")
        If strValue Is Nothing Then strValue = String.Empty
        Me.m_strAutoLoginPass = strValue
        strValue = VIConfig.VIGetConfigureValue("AutoLoginUser")
        If strValue Is Nothing Then strValue = String.Empty
        Me.m_strAutoLoginUser = strValue
        strValue = VIConfig.VIGetConfigureValue("EnableAutoLogin")
        If strValue Is Nothing Then strValue = "0"
        If Val(strValue) = 1 Then
            Me.m_bEnableAutoLogin = True
        End If
        strValue = VIConfig.VIGetConfigureValue("SupportVideoWall")
        If Val(strValue) = 1 Then
            Me.m_bSupportVideoWall = True
        End If
        strValue = VIConfig.VIGetConfigureValue("SupportJoystick")
        If Val(strValue) = 1 Then
            CameraLayoutItem.g_SupportJoystick = True
        End If
        strValue = VIConfig.VIGetConfigureValue("LoginDatabaseConnection")
        If strValue Is Nothing OrElse strValue.Length < 1 Then
            strValue = "SERVER=127.0.0.1;UID=sa;PWD=<password>;Database=InsightEnt"
        End If
        Try

            strValue = Crypto.DecryptString(strValue)
        Catch ex As Exception

        End Try
        Me.m_strLoginDatabaseConnection = strValue
        Me.m_aryUsers = New ArrayList
        If m_aryUsers.Count < 1 Then
            x = New MonitorUser
            x.Name = "Administrator"
            x.Password = ""
            x.IsAdmin = True
            x.IsAllServers = True
            Me.m_aryUsers.Add(x)
            x = New MonitorUser
            x.Name = "Guest"
            x.Password = ""
            x.IsAdmin = False
            x.IsAllServers = True
            Me.m_aryUsers.Add(x)
        End If
        strValue = VIConfig.VIGetConfigureValue("DirectXMode")
        If strValue = Nothing Then strValue = "0"
        If strValue = "" Then strValue = "0"
        Select Case Val(strValue)
            Case 0
                VIDisplay.DefaultViType = VITypes.VideoRenderer.GDI
            Case 1
                VIDisplay.DefaultViType = VITypes.VideoRenderer.DirectX
            Case 2
                VIDisplay.DefaultViType = VITypes.VideoRenderer.OpenGL
            Case 3
                VIDisplay.DefaultViType = VITypes.VideoRenderer.DebugOpenGL
            Case 4
                VIDisplay.DefaultViType = VITypes.VideoRenderer.DirectXVMR9
        End Select
        If VIDisplay.DefaultViType = VITypes.VideoRenderer.DirectXVMR9 Then
            VI.gbEnableDX3D = True
        Else
            VI.gbEnableDX3D = False
        End If


        strValue = VIConfig.VIGetConfigureValue("ForceAlertsToShow")
        If strValue Is Nothing Then strValue = String.Empty
        If strValue = "1" Then
            Me.m_bForceAlertsToShow = True
            m_bBlockRulesMsgPopups = False
            m_bBlockPopups = False
        End If
    End Sub
    Public Sub AddUser(ByRef usr As MonitorUser)
        m_aryUsers.Add(usr)
    End Sub
    Public Sub DeleteUser(ByRef usr As MonitorUser)
        m_aryUsers.Remove(usr)
    End Sub
    Public Sub DeleteUser(ByRef strUserName As String)
        Dim x As MonitorUser
        For Each x In m_aryUsers
            If x.Name.Trim.ToUpper = strUserName.Trim.ToUpper Then
                m_aryUsers.Remove(x)
                Exit For
            End If

        Next
    End Sub
    Public Function PasswordCheck(ByVal strUser As String, ByVal strPass As String) As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Saves update to the registry
    ''' </summary>
    Public Sub AutoUpdate()
        VIConfig.VISetConfigureValue("ExitConfirm", IIf(m_bExitConfirm, "1", "0").ToString())
        VIConfig.VISetConfigureValue("StandardSecurityLevel", IIf(m_bEnableSecurity, VALID_SECURE_KEY, "").ToString())
        VIConfig.VISetConfigureValue("LayoutToolbarView", IIf(m_bLayoutsToolbar, "1", "0").ToString())
        VIConfig.VISetConfigureValue("ArchiveTree", IIf(m_bArchiveTree, "1", "0").ToString())
        VIConfig.VISetConfigureValue("LoginToolbar", IIf(m_bLoginToolbar, "1", "0").ToString())
        VIConfig.VISetConfigureValue("ShowLayout", IIf(m_bShowLayout, "1", "0").ToString())
        VIConfig.VISetConfigureValue("ShowServerName", IIf(m_bShowServerName, "1", "0").ToString())
        VIConfig.VISetConfigureValue("ShowCameraName", IIf(m_bShowCameraName, "1", "0").ToString())
        VIConfig.VISetConfigureValue("FilePrintOptionsToolbarView", IIf(m_bFilePrintOptionsToolbar, "1", "0").ToString())
    End Sub
    ''' <summary>
    ''' Accepts the array of control types and their mapping actions 
    ''' Pass in four strings.   Array List has control type, mapped action,
    ''' alt action mapping, default action
    ''' </summary>
    Public Function GetControlTypes() As ArrayList
        Dim aryc As ArrayList = New ArrayList
        Dim strValues() As String

        Dim strValue(2) As String
        strValue(0) = "Left Click" : strValue(1) = "Image" : strValue(2) = "No Action"
        strValues = strValue
        aryc.Add(strValues)
        ReDim strValue(2)
        strValue(0) = "Right Click" : strValue(1) = "Image" : strValue(2) = "No Action"
        strValues = strValue
        aryc.Add(strValues)
        ReDim strValue(2)
        strValue(0) = "Left Click" : strValue(1) = "PTZ Image" : strValue(2) = "No Action"
        strValues = strValue
        aryc.Add(strValues)
        ReDim strValue(2)
        strValue(0) = "Right Click" : strValue(1) = "PTZ Image" : strValue(2) = "No Action"
        strValues = strValue
        aryc.Add(strValues)
        Return aryc
    End Function
#Region "Login Mode"
    ''' So we have a general options screen, but it may be based
    ''' on the user name depending on if you want to save your live window or video
    ''' settings (as these appear on a per user basis with tabs and such)
    ''' For the most part a large teir of options are user based.
    ''' So to differentiate between these to, Create a class that holds the user options,
    ''' and save and load the options to system
    ''' The monitor options class calls on this one to complete the loading and saving
    ''' into the tabstrip controls.
    Private m_userOptions As MonitorOptionsUserBased
    ''' <summary>
    ''' Save out user options
    ''' </summary>
    ''' <param name="tss">The toolstripcontainer</param>
    Public Sub SaveUserOptions(ByRef tss As System.Windows.Forms.ToolStripContainer, ByRef aryLiveWindows As System.Collections.Generic.List(Of LiveWindowEx))
        m_userOptions.SaveUserOptions(tss)
        m_userOptions.SaveLiveWindows(aryLiveWindows)
    End Sub
    ''' <summary>
    ''' Save in user options
    ''' </summary>
    ''' <param name="tss">The toolstripcontainer</param>
    Public Sub LoadUserOptions(ByRef tss As System.Windows.Forms.ToolStripContainer, ByRef aryLiveWindows As System.Collections.Generic.List(Of LiveWindowEx), ByRef aryLsi As ArrayList)
        m_userOptions.LoadUserOptions(tss)
        m_userOptions.LoadLiveWindows(aryLiveWindows, aryLsi)
    End Sub
#End Region
#Region "Generic Login methods"
    ''' <summary>
    ''' Checks to see if this was the last active user, returns TRUE/FALSE
    ''' </summary>
    ''' <param name="strUser"></param>
    Public Function IsLastADUser(ByVal strUser As String) As Boolean
        Dim strValue As String = VIConfig.VIGetConfigureValue("AD_SystemInfo")
        ' "_!VI!_" delimettres
        If strValue Is Nothing Then Return False
        strValue = Crypto.DecryptString(strValue)
        If Not strValue.Contains("_!VI!_") Then Return False

        Dim strName As String = strValue.Substring(0, strValue.IndexOf("_!VI!_"))
        If strName = strUser Then
            m_strCurrentUser = strUser
            m_strCurrentPass = strValue.Substring(strValue.IndexOf("_!VI!_") + "_!VI!_".Length)
            Return True
        End If
        Return False
    End Function
#End Region
#Region "Login Network"
    Private m_dsLoaded As DataSet
    Public Sub LoadNetworkOptions()
        Try

            Dim buffer() As Byte
            buffer = VI.ReadYUV(m_strNetworkFile)
            Dim value As Object = VISerialization.DeserializeObject(buffer, 0, buffer.Length)
            Dim dsMerge As DataSet

            If value.GetType Is GetType(DataSet) Then
                dsMerge = CType(value, DataSet)
                m_dsLoaded = dsMerge
            End If
        Catch ex As Exception
            MessageBox.Show(My.Resources.ErrorLoadListFileFailed, _
                My.Resources.OEMManagement.MonitorStation(), _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Public Function GetNetworkAryLsi() As ArrayList
        Dim lsiLocal As LocalServerItem
        Dim aryLsi As ArrayList = New ArrayList
        Dim drEx As DataRow
        If m_dsLoaded Is Nothing Then Return aryLsi
        If m_dsLoaded.Tables("LSI") Is Nothing Then Return aryLsi

        For Each drEx In m_dsLoaded.Tables("LSI").Rows
            lsiLocal = New LocalServerItem
            lsiLocal.LocalID = CType(drEx("LsiID"), Long)
            lsiLocal.Name = CType(drEx("ServerName"), String)
            lsiLocal.IPAddress = CType(drEx("IPAddress"), String)
            lsiLocal.Port = CType(drEx("Port"), Integer)
            lsiLocal.UserName = MonitorStation.m_mOptions.CurrentUserName
            lsiLocal.Password = MonitorStation.m_mOptions.CurrentPassword
            aryLsi.Add(lsiLocal)
        Next
        Return aryLsi
    End Function
#End Region
#Region "Login Database"
    ''' <summary>
    ''' Set the users instantly from the network file
    ''' </summary>
    Public Function GetDatabaseAryLsi() As ArrayList
        Dim lsiLocal As LocalServerItem
        Dim aryLsi As ArrayList = New ArrayList

        Dim ds As DataSet

        Dim strQuery As String = "SELECT * FROM SERVERS"
        ds = SQLDB.VIExecuteDatesetE(strQuery, Me.m_strLoginDatabaseConnection, 0)
        If ds IsNot Nothing AndAlso ds.Tables(0) IsNot Nothing Then
            For Each dr As DataRow In ds.Tables(0).Rows
                lsiLocal = New LocalServerItem
                lsiLocal.LocalID = VI.GetUniqueLongID
                lsiLocal.Name = CType(dr("ServerName"), String)
                lsiLocal.IPAddress = CType(dr("IPAddress"), String)
                lsiLocal.Port = CType(dr("CommandPort"), Integer)
                lsiLocal.UserName = m_strCurrentUser
                lsiLocal.Password = m_strCurrentPass
                aryLsi.Add(lsiLocal)
            Next

        End If
        Return aryLsi
    End Function
#End Region
#Region "Login Active Directory"
    ''' <summary>
    ''' Load the network options into users options
    ''' </summary>
    Public Sub SetUsersFromNetworkFile()
    End Sub
#End Region
#End Region

End Class
