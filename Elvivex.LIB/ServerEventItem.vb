''' <summary>
''' An event the recording server pushes on the event channel (or a client sends to others).
''' What iData and strData hold depends on the event type.
''' </summary>
<Serializable()> _
Public Class ServerEventItem

    Public Enum EventType
        [AccessAlarm] = 0
        [AccessInvalid] = 1
        [AccessValid] = 2
        [AlarmChange] = 3
        [AlarmInputMultiDevice] = 4
        [AlarmInputTriggered] = 5
        [Audio_Alert] = 6
        [AudioRealtimeControlModule] = 7
        [AutoSwitchToAlarmTab] = 8
        [Auxiliary] = 9
        [AuxiliaryAbnormal] = 10
        [AuxiliaryChangeAndAlarm] = 11
        [AuxiliaryTamper] = 12
        [CameraAlarm] = 13
        [CameraAlarmEnded] = 14
        [CameraDisconnected] = 15
        [CameraDown] = 16
        [CameraMotion] = 17
        [CameraRestored] = 18
        [CannotWriteToRemoteDB] = 19
        [Command] = 20
        [CounterGroupChange] = 21
        [CounterValueChanged] = 22
        [DB_Down] = 23
        [DB_Restored] = 24
        [DefaultDirectory] = 25
        [DefaultDirectorySwitch] = 26
        [DigitalIO] = 27
        [DoorForcedOpen] = 28
        [DoorLock] = 29
        [DoorLockStatusChange] = 30
        [DoorOpen] = 31
        [DoorOpenedorClosed] = 32
        [DoorOpenStatusChange] = 33
        [ErrorMessage] = 34
        [evAccessGranted] = 35
        [evUserDenied] = 36
        [GotoMapSpecificCameraOverlay] = 37
        [InstantReplay] = 38
        [IPCameraStarted] = 39
        [IPCameraStopped] = 40
        [LaneConfiguration] = 41
        [LaunchAlarmWindow] = 42
        [LaunchLiveWindow] = 43
        [LayoutChanged] = 44
        [Live_Window] = 45
        [LiveAlarm] = 46
        [LiveStreamOff] = 47
        [LiveStreamOn] = 48
        [LiveWindow] = 49
        [LoginFailed] = 50
        [LPRAlarmAck] = 51
        [LPRAlarmEvent] = 52
        [LPREvent] = 53
        [LPRLicensePlateAdded] = 54
        [LPRLicensePlateRemoved] = 55
        [ManualAlarm] = 56
        [mClientAutoUpdate] = 57
        [Message_Alert] = 58
        [PanicAlarmEvent] = 59
        [Pause] = 60
        [PauseState] = 61
        [PlayAudio] = 62
        [PortAlarm] = 63
        [RealTimeEvent] = 64
        [RequestClientTaskUI] = 65
        [RoaredByAlert] = 66
        [ScreenLayoutSwitch] = 67
        [SendInstantReplay] = 68
        [SendMessageBox] = 69
        [SendSwitchLayout] = 70
        [ServerConnected] = 71
        [ServerViewerServer_TaskMessageDismiss] = 72
        [ShowMessageBox] = 73
        [SomeEngineEvent] = 74
        [SP_IO_ERROR_AVUIT] = 75
        [SQLServerOffline] = 76
        [SQLServerOnline] = 77
        [SwitchCamera] = 78
        [SwitchLayout] = 79
        [SwitchToCamera] = 80
        [SwitchToLayout] = 81
        [TaskMessageNameNeeded] = 82
        [UpdateAllViewers] = 83
        [UpdateCameras] = 84
        [UpdateModuleEvent] = 85
        [UpdateModuleEventFromClient] = 86
        [UserChange] = 87
        [UserGroupChanged] = 88
        [UserLogin] = 89
        [UserLogout] = 90
        ' A camera or a layout sent to users: the server hands them on as a live window of the
        ' camera (server, iData2 the camera) and as a layout switch (iData1 server, iData2 layout).
        [USERS_CAMERA] = LaunchLiveWindow
        [USERS_LAYOUT] = SendSwitchLayout
        [VideoLoss] = 93
        [ViewingPauseCompletely] = 94
        [ViewingResume] = 95
        [WriterDrive] = 96
        [WriteToRemoteDBRestored] = 97
    End Enum


    ' The server's number of the event (an alarm is acknowledged by it).
    Public Property EventID As Integer
    Public Property GetEvent As EventType
    Public Property ServerUniqueID As Long
    Public Property iData1 As Integer
    Public Property iData2 As Integer
    Public Property iData3 As Integer
    Public Property strData1 As String = String.Empty
    Public Property strData2 As String = String.Empty
    Public Property strData3 As String = String.Empty

End Class

''' <summary>
''' An event as the client's event list keeps it: numbered in arrival order and stamped with
''' the time it came.
''' </summary>
Public Class ServerEventItemExtended

    Private Shared m_iLastEventID As Integer

    Public ReadOnly EventID As Integer = System.Threading.Interlocked.Increment(m_iLastEventID)
    Public ReadOnly TimeCreated As DateTime = DateTime.Now
    Public Property ServerItem As ServerEventItem

End Class
