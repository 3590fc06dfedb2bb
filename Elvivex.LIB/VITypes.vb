' The enums and small types shared by all parts. A module, so that its members are also
' reachable without the VITypes prefix where Elvivex.LIB is imported.
Public Module VITypes

    Public Enum ClientType
        [ClientType_WindowsClient] = 0
        [ControlStation] = 1
        [CSClient] = 2
        [DataStreaming] = 3
        [ePCClient] = 4
        [Monitor] = 5
        [NONVNM_APP] = 6
        [VIConsole] = 7
        [Web] = 8
        [WebPlayer] = 9
    End Enum

    Public Enum CommandCodes
        [AccessControl_GetCustomerPhoto] = 0
        [AccessControl_GetGenericDisplayName] = 1
        [AccessControl_IsDoorPresent] = 2
        [AccessControl_IsPhotoPresent] = 3
        [AccessControl_TestConnection] = 4
        [AccessControlOptions_Get] = 5
        [AccessControlOptions_Set] = 6
        [ActiveDirectoryGroups_GetList] = 7
        [ActiveDirectoryGroups_SetList] = 8
        [ActivityReport_GetInformation] = 9
        [AlarmLog_Delete] = 10
        [AlarmLog_GetDataSet] = 11
        [AlarmLog_SetDescriptionByLogID] = 12
        [AlarmLog_Update] = 13
        [Camera_Add] = 14
        [Camera_Delete] = 15
        [Camera_DoSpecialAuxFunction] = 16
        [Camera_GetListOfUnassigned] = 17
        [Camera_GetLiveSnapshot] = 18
        [Camera_GetSetting] = 19
        [Camera_LockPTZ] = 20
        [Camera_OrderUpdate] = 21
        [Camera_RemoveFromServer] = 22
        [Camera_SettingsUpdate] = 23
        [Camera_TypeList] = 24
        [ClientTasks_Delete] = 25
        [ClientTasks_GenerateGuardTourReport] = 26
        [ClientTasks_Get] = 27
        [ClientTasks_Update] = 28
        [ClientTasksQueue_Delete] = 29
        [ClientTasksQueue_GetByUser] = 30
        [ClientTasksQueue_Update] = 31
        [ClientTasksReports_Delete] = 32
        [ClientTasksReports_Get] = 33
        [ClientTasksReports_Update] = 34
        [CMD_NONVNM_GET_INDEX_BY_MOTION] = 35
        [CMD_NONVNM_GET_ONE_RESIZED_MEDIA_THUMBNAIL] = 36
        [CMD_NONVNM_GET_VIDEOGOP_ROITHEADER] = 37
        [CMD_NONVNM_IsLPRDriverReady] = 38
        [ContactInformtion_Get] = 39
        [ContactInformtion_Set] = 40
        [CrashEvent_Get] = 41
        [Data_Reconnect] = 42
        [Database_Test] = 43
        [DoorItem_Delete] = 44
        [DoorItem_DeleteAll] = 45
        [DoorItem_GetAll] = 46
        [DoorItem_GetAvailableDoors] = 47
        [DoorItem_Import] = 48
        [DoorItem_Update] = 49
        [DoorItem_UpdateList] = 50
        [Email_SendTest] = 51
        [FacilityMap_Delete] = 52
        [FacilityMap_GetMap] = 53
        [FacilityMap_SetMap] = 54
        [FacilityMaps_GetAll] = 55
        [FileSystem_GetFileStorageSize] = 56
        [FileSystem_RenameFile] = 57
        [FM_GETVFILESTREAMINGBLOCK] = 58
        [FM_GETVFILESTREAMINGINFO] = 59
        [FM_GETVIDEOSESSION] = 60
        [FM_GETVIDEOSESSIONFRAMERATE_Batch] = 61
        [ForcedRecordMode_Set] = 62
        [GeneralVIConfigValue_Get] = 63
        [GeneralVIConfigValue_Set] = 64
        [GETARCHIVESEGMENTS_MULTIPLE_FRAMES_WITH_BUFFER] = 65
        [GetFile_Type1] = 66
        [GetRecordingFileInfo] = 67
        [IPCDigitalInput_GetDInput] = 68
        [IPCDigitalInput_RemoveDInput] = 69
        [IPCDigitalInput_SetDInput] = 70
        [Layout_DeleteServerLayout] = 71
        [Layout_GetPopulatedLayoutGroups] = 72
        [Layout_GetServerLayouts] = 73
        [Layout_SetServerLayout] = 74
        [Layout_UpdateOrder] = 75
        [LayoutGroup_Delete] = 76
        [LayoutGroup_Update] = 77
        [LiveView_Delete] = 78
        [LiveView_GetAll] = 79
        [LiveView_Set] = 80
        [LocationServerItem_Get] = 81
        [LocationServerItems_Set] = 82
        [Lock_SetDoorState] = 83
        [LogFile_GetListofFilesAndFolders] = 84
        [LPItemGroup_Add] = 85
        [LPItemGroup_List] = 86
        [LPItemGroup_Remove] = 87
        [LPNItem_Add] = 88
        [LPNItem_Add_with_list] = 89
        [LPNItem_List] = 90
        [LPNItem_Remove_list] = 91
        [Media_GetLast30SecondFile] = 92
        [MediaFileStreaming] = 93
        [MediaFileStreamingEx] = 94
        [NetworkDecoder_AddVideoSource] = 95
        [NetworkDecoder_DeleteNetworkDecoder] = 96
        [NetworkDecoder_DeleteVideoSource] = 97
        [NetworkDecoder_GetNetworkDecoders] = 98
        [NetworkDecoder_GetVideoSources] = 99
        [NetworkDecoder_GoToVideoSource] = 100
        [NetworkDecoder_SetNetworkDecoder] = 101
        [PlaybackDirectoryInfo] = 102
        [PlugIn_Add] = 103
        [Plugin_Delete] = 104
        [PlugIn_GetListOfAllPlugins] = 105
        [Plugin_Update] = 106
        [PTZ_Command] = 107
        [PTZCycleItem_Get] = 108
        [ptzPriority_Delete] = 109
        [ptzPriority_GetAll] = 110
        [ptzPriority_Save] = 111
        [QueryFileMediaInfo] = 112
        [QueryFileMediaInfoEx] = 113
        [RealTimeEventsGet] = 114
        [Registration_Get] = 115
        [Registration_Set] = 116
        [RequestStream] = 117
        [Search_Object] = 118
        [SerevrAlarms_SetServerAlarmState] = 119
        [SerialNumber_Get] = 120
        [Server_GetQuickConnectionTest] = 121
        [Server_GetStatus] = 122
        [Server_GetVersion] = 123
        [Server_Registered] = 124
        [Server_SetSettings] = 125
        [ServerAlarms_GetServerAlarms] = 126
        [ServerConnection_Get] = 127
        [ServerStartStopHistory_Get] = 128
        [SystemEvents_SendEvent] = 129
        [SystemLog_Clear] = 130
        [SystemLog_Get] = 131
        [Task_ButtonPressed] = 132
        [Task_ButtonReleased] = 133
        [Task_Delete] = 134
        [Task_Get] = 135
        [Task_Update] = 136
        [User_GetGroups] = 137
        [Users_GetLists] = 138
        [Users_GetOnlineUsers] = 139
        [UserSetup_Get] = 140
        [UserSetup_Refresh] = 141
        [UserSetup_Update] = 142
        [Video_GetTimeStamp] = 143
        [VideoFile_Exported] = 144
        [VideoFile_GetForDate] = 145
        [VideoInfo_GetCurrentMotionStatusString] = 146
        [VideoInfo_GetInformation] = 147
        [VideoInformation_Set] = 148
        [VideoWall_ChangeLayout] = 149
        [VideoWall_GetAll] = 150
        [VIMedia_FixIndex] = 151
        [VIServer_RestartService] = 152
        [VOD_REQUESTFRAMEINDEX] = 153
        [EdgeStorage_GetTimeSpanItems] = 154
    End Enum

    Public Enum ForcedRecordMode
        [FullFrame] = 1
        [None] = 0
    End Enum

    Public Enum ContactType
        [CameraContact] = 0
        [ContactType_Camera] = 0
        [ContactType_Server] = 1
        [ServerContact] = 1
    End Enum

    Public Enum StreamingMode
        [ClipPlayBack] = 0
        [FavorCPU] = 0
        [FavorBandwidth] = 1
        [Fullrate] = 3
        [H264_Live_Multiple] = 4
        [H264_Live_Single] = 5
        [H264_ReverseRecord] = 6
        [HighQuality] = 7
        [HighResolutionView] = 8
        [LiveView] = 9
        [MP4] = 10
        [Normal] = 11
        [RTSPSUB] = 12
    End Enum

    Public Enum FileFormat
        [AsfFF] = 0
        [AVIFORMAT] = 1
        [ElvivexAVI] = 2
        [HIDEF_FILE_FORMAT] = 3
        [IP] = 4
        [JPEG] = 5
        [MaxSpeed] = 6
        [Streaming] = 7
        [Wmv] = 8
    End Enum

    ' The grid codes as the program passes and stores them: 1 one camera, 2 four, 4 ten, 7
    ' sixteen, 201 nine (the synchronized-player layouts test 1, 2, 201 and 7).
    Public Enum LAYOUT_GRID
        [_1] = 1
        [EightPresentation] = 8
        [FourPresentation] = 2
        [Glayoutmode_1] = 1
        [Grid1x1] = 1
        [Grid_1] = 1
        [GRID_13A] = 13
        [GRID_13B] = 113
        [GRID_16] = 7
        [GRID_19] = 19
        [GRID_1X1] = 1
        [GRID_25] = 25
        [GRID_36] = 36
        [GRID_FIVEPLUSONE] = 6
        [GRID_ONEPLUSFIVE] = 106
        [GRID_WIDE_18] = 18
        [GRID_WIDE_24] = 24
        [LAYOUT_1X1] = 1
        [Nine] = 9
        [NinePresentation] = 201
        [NineteenPresentation] = 19
        [OneByOne] = 1
        [OnePlusFiveHotSpot] = 106
        [OnePlusSevenHotSpot] = 108
        [Quad] = 2
        [Single] = 1
        [SinglePresentation] = 1
        [SixteenPlusNineHotSpot] = 125
        [SixteenPresentation] = 7
        [TenPresentation] = 4
        [TwentyFivePresentation] = 25
    End Enum

    Public Enum AudioMode
        [amBeep] = 1
        [amWAV] = 3
        [AudioFile] = 3
        [AudioFiles] = 3
        [Beep] = 1
        [BeepOnlyOnce] = 1
        [CustomAudio] = 3
        [NoAudio] = 0
        [PlayContinously] = 3
        [SystemDefaultBeepAudio] = 1
    End Enum

    Public Enum CameraOrientation
        [Ceiling] = 1
        [co_Ceiling] = 1
        [co_Floor] = 2
        [co_Wall] = 0
        [Tilted] = 3
        [Top] = 1
        [TopCeiling] = 1
        [Wall] = 0
        [World] = 4
    End Enum

    Public Enum ACCESSCONTROLTYPE
        [AccessLibrary] = 0
        [Blackboard] = 1
        [DB_NAMED] = 2
        [GENERIC] = 3
        [INFINIAS] = 4
        [KT202] = 5
        [NetStar5] = 6
        [NetStar5Ethernet] = 7
        [ODBC_ISONAS] = 8
        [OPENOPTIONS] = 9
        [PAXTON] = 10
        [S_MONITOR_CAST] = 11
        [VISIX] = 12
        [XP1000] = 13
    End Enum

    Public Enum VideoSetType
        [AutoGain] = 0
        [Gain_Style] = 1
        [LightBehavior] = 2
        [LightGrabber] = 3
        [VideoSet_Brightness] = 4
        [VideoSet_Contrast] = 5
        [VideoSet_Hue] = 6
        [VideoSet_RBGRed] = 7
        [VideoSet_RGBBlue] = 8
        [VideoSet_RGBGreen] = 9
        [VideoSet_Saturation] = 10
        [VideoSet_Sharpness] = 11
        [VS_BRIGHTNESS] = 12
        [VS_CONTRAST] = 13
        [VS_HUE] = 14
        [VS_RGB_BLUE] = 15
        [VS_RGB_GREEN] = 16
        [VS_RGB_RED] = 17
        [VS_SATURATION] = 18
        [VS_SHARPNESS] = 19
    End Enum

    ' A camera item of a map is a camera hot spot: both names have one value.
    Public Enum FacilityMapItemTypes
        [Access] = 0
        [AccessControlCMD] = 1
        [Alarm] = 2
        [Camera] = 3
        [CameraLink_Hotspot] = 3
        [CustomStationMon] = 5
        [FacilityMap] = 6
        [Layout] = 7
        [NODE_TYPE_SITE_MAP] = 8
    End Enum

    Public Enum VideoRenderer
        [D3D9] = 0
        [DebugOpenGL] = 1
        [DirectDraw] = 2
        [DirectX] = 3
        [DirectXVMR9] = 4
        [Dx3dWithTripleBuffer] = 5
        [GDI] = 6
        [OpenGL] = 7
        [VideoMemory] = 8
        [VMR9_With_SS_APP] = 9
    End Enum

    Public Enum LogType
        [AlarmStarted] = 0
        [AlarmStopped] = 1
        [HTTPAlarm] = 2
        [Log_System] = 3
        [LPR] = 4
        [MotionEnd] = 5
        [ServerStarted] = 6
        [SystemSettings] = 7
    End Enum

    ' The codes of the camera's recording setting as the record tab offers them: 1 off, 2
    ' always, 3 on motion (its fourth choice, the schedule, it stores as 1).
    Public Enum RecordingType
        [AllTheTime] = 2
        [Always] = 2
        [AlwaysRecord] = 2
        [Continuous] = 2
        [Events] = 3
        [Motion] = 3
        [MotionAndContinuous] = 4
        [None] = 1
        [Off] = 1
    End Enum

    Public Enum eImageTransformMethod
        [GDI_PLUS] = 0
        [IPP] = 1
        [timRotateRight] = 2
        [TRANS_FLIP] = 3
        [TRANS_MIRROR] = 4
        [TRANS_NONE] = 5
        [TRANS_ROT180] = 6
        [TRANS_ROT270] = 7
        [TRANS_ROT90] = 8
        [TRANS_USECAMERA] = 9
    End Enum

    Public Enum MotionZoneType
        [CameraMD] = 0
        [Incident] = 3
        [Polygon] = 4
        [Privacy] = 2
        [ROI] = 1
    End Enum

    Public Enum LenModelType
        [None] = 0
        [PTZ] = 1
        [W360] = 2
    End Enum

    Public Enum FileTypeFormat
        [AVIFILE_NORMAL] = 0
        [VI_VIDEO_FILE] = 1
        [VideoAudioFile] = 2
    End Enum

    Public Enum SetupContainerFormSize
        [sizeAndMenu] = 0
        [smallFormat] = 1
        [UserConfig] = 2
        [windowForCameraSetup] = 3
    End Enum

    Public Enum DIO_SIGNAL
        [DI] = 0
        [DI_CHG] = 1
        [NO_DI] = 2
    End Enum

    Public Enum ApplicationID
        [AppID_ClientApplication] = 0
    End Enum

    Public Enum GetCameraSetting
        [GCS_ALL] = 0
    End Enum

    Public Enum BurnTimeStampMethod
        [None] = 0
    End Enum

    Public Enum LayoutType
        [Fixed] = 0
    End Enum

    ' The kind of station the client runs as; stored as an integer in the options.
    Public Enum MachineType
        [Workstation] = 0
    End Enum

    ' A recorded file on a server: where it lies there and the server that streams it.
    <Serializable()> _
    Public Class MediaFileFolder
        Public Property FullPath As String = String.Empty
        Public Property DisplayPath As String = String.Empty
        Public Property IPAddress As String = String.Empty
        Public Property Port As Integer
    End Class

End Module
