Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Public Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Elvivex.UI.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Public ReadOnly Property About() As String
            Get
                Return ResourceManager.GetString("About", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property About_TechSupport() As String
            Get
                Return ResourceManager.GetString("About_TechSupport", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property AccessConfig() As String
            Get
                Return ResourceManager.GetString("AccessConfig", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property AccessCtrlConnection_Error() As String
            Get
                Return ResourceManager.GetString("AccessCtrlConnection_Error", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property AccessCtrlConnection_OK() As String
            Get
                Return ResourceManager.GetString("AccessCtrlConnection_OK", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property AccessCtrlDBConnection_Error() As String
            Get
                Return ResourceManager.GetString("AccessCtrlDBConnection_Error", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property AccessCtrlDBConnection_OK() As String
            Get
                Return ResourceManager.GetString("AccessCtrlDBConnection_OK", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property AccessCtrlInvalidPort_Error() As String
            Get
                Return ResourceManager.GetString("AccessCtrlInvalidPort_Error", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property AccessCtrlMessage() As String
            Get
                Return ResourceManager.GetString("AccessCtrlMessage", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ActionNodesAll() As String
            Get
                Return ResourceManager.GetString("ActionNodesAll", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Activation_OK() As String
            Get
                Return ResourceManager.GetString("Activation_OK", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property AdjustSound() As String
            Get
                Return ResourceManager.GetString("AdjustSound", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property AdjustVolume() As String
            Get
                Return ResourceManager.GetString("AdjustVolume", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Advanced() As String
            Get
                Return ResourceManager.GetString("Advanced", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property AdvancedVideoSettings() As String
            Get
                Return ResourceManager.GetString("AdvancedVideoSettings", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Alarms() As String
            Get
                Return ResourceManager.GetString("Alarms", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property AllCameras() As String
            Get
                Return ResourceManager.GetString("AllCameras", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property AllDecoders() As String
            Get
                Return ResourceManager.GetString("AllDecoders", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property AllowBlock() As String
            Get
                Return ResourceManager.GetString("AllowBlock", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property AlreadyConnected() As String
            Get
                Return ResourceManager.GetString("AlreadyConnected", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property AudioStopped() As String
            Get
                Return ResourceManager.GetString("AudioStopped", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property AuthorizedPhoneNumber() As String
            Get
                Return ResourceManager.GetString("AuthorizedPhoneNumber", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Automatic() As String
            Get
                Return ResourceManager.GetString("Automatic", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property border5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("border5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property BurnTimeStamp() As String
            Get
                Return ResourceManager.GetString("BurnTimeStamp", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property button_Back() As String
            Get
                Return ResourceManager.GetString("button_Back", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property button_Cancel() As String
            Get
                Return ResourceManager.GetString("button_Cancel", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property button_Exit() As String
            Get
                Return ResourceManager.GetString("button_Exit", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property button_Finish() As String
            Get
                Return ResourceManager.GetString("button_Finish", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property button_Fix() As String
            Get
                Return ResourceManager.GetString("button_Fix", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property button_Next() As String
            Get
                Return ResourceManager.GetString("button_Next", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Camaras() As String
            Get
                Return ResourceManager.GetString("Camaras", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Camera() As String
            Get
                Return ResourceManager.GetString("Camera", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Camera_VideoSettings_Flip() As String
            Get
                Return ResourceManager.GetString("Camera_VideoSettings_Flip", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Camera_VideoSettings_Mirror() As String
            Get
                Return ResourceManager.GetString("Camera_VideoSettings_Mirror", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Camera_VideoSettings_NoRotate() As String
            Get
                Return ResourceManager.GetString("Camera_VideoSettings_NoRotate", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Camera_VideoSettings_Rotate180() As String
            Get
                Return ResourceManager.GetString("Camera_VideoSettings_Rotate180", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Camera_VideoSettings_Rotate270() As String
            Get
                Return ResourceManager.GetString("Camera_VideoSettings_Rotate270", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Camera_VideoSettings_Rotate90() As String
            Get
                Return ResourceManager.GetString("Camera_VideoSettings_Rotate90", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Camera_VideoSettings_UseCameraSetting() As String
            Get
                Return ResourceManager.GetString("Camera_VideoSettings_UseCameraSetting", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property CameraAdded() As String
            Get
                Return ResourceManager.GetString("CameraAdded", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property CameraAddedQuestion() As String
            Get
                Return ResourceManager.GetString("CameraAddedQuestion", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property CameraConfiguration() As String
            Get
                Return ResourceManager.GetString("CameraConfiguration", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property CameraDiscovery_NoCameras() As String
            Get
                Return ResourceManager.GetString("CameraDiscovery_NoCameras", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property CameraDiscovery_Title() As String
            Get
                Return ResourceManager.GetString("CameraDiscovery_Title", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property CameraImport_DatabaseError() As String
            Get
                Return ResourceManager.GetString("CameraImport_DatabaseError", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property CameraImport_DatabaseNone() As String
            Get
                Return ResourceManager.GetString("CameraImport_DatabaseNone", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property CameraInformation() As String
            Get
                Return ResourceManager.GetString("CameraInformation", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property CameraInitializationErrorMaxCameras() As String
            Get
                Return ResourceManager.GetString("CameraInitializationErrorMaxCameras", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property CameraName() As String
            Get
                Return ResourceManager.GetString("CameraName", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property CameraNoName() As String
            Get
                Return ResourceManager.GetString("CameraNoName", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property CameraSearchPleaseWait() As String
            Get
                Return ResourceManager.GetString("CameraSearchPleaseWait", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property CameraSetup_Audio() As String
            Get
                Return ResourceManager.GetString("CameraSetup_Audio", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property CamerasFound() As String
            Get
                Return ResourceManager.GetString("CamerasFound", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property CameraTour() As String
            Get
                Return ResourceManager.GetString("CameraTour", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Cancel() As String
            Get
                Return ResourceManager.GetString("Cancel", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ChangeCamera() As String
            Get
                Return ResourceManager.GetString("ChangeCamera", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ChangePreset() As String
            Get
                Return ResourceManager.GetString("ChangePreset", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ChangesMade() As String
            Get
                Return ResourceManager.GetString("ChangesMade", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property CheckAll() As String
            Get
                Return ResourceManager.GetString("CheckAll", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ClearAll() As String
            Get
                Return ResourceManager.GetString("ClearAll", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Click() As String
            Get
                Return ResourceManager.GetString("Click", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Client() As String
            Get
                Return ResourceManager.GetString("Client", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property CloseShutter() As String
            Get
                Return ResourceManager.GetString("CloseShutter", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property CongratulationsInformation() As String
            Get
                Return ResourceManager.GetString("CongratulationsInformation", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property CongratulationsMessage() As String
            Get
                Return ResourceManager.GetString("CongratulationsMessage", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Connected() As String
            Get
                Return ResourceManager.GetString("Connected", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ConnectionOK() As String
            Get
                Return ResourceManager.GetString("ConnectionOK", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ConnectionProfiles() As String
            Get
                Return ResourceManager.GetString("ConnectionProfiles", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ConnectionSuccess2() As String
            Get
                Return ResourceManager.GetString("ConnectionSuccess2", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ConntectionSuccess() As String
            Get
                Return ResourceManager.GetString("ConntectionSuccess", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ContactInformation() As String
            Get
                Return ResourceManager.GetString("ContactInformation", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ContinueQuestion() As String
            Get
                Return ResourceManager.GetString("ContinueQuestion", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property CustomerManager() As String
            Get
                Return ResourceManager.GetString("CustomerManager", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property DatabaseCleanup() As String
            Get
                Return ResourceManager.GetString("DatabaseCleanup", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Day() As String
            Get
                Return ResourceManager.GetString("Day", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Decoders() As String
            Get
                Return ResourceManager.GetString("Decoders", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Description() As String
            Get
                Return ResourceManager.GetString("Description", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property DetailsToError() As String
            Get
                Return ResourceManager.GetString("DetailsToError", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property DIO() As String
            Get
                Return ResourceManager.GetString("DIO", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property DIO_Active() As String
            Get
                Return ResourceManager.GetString("DIO_Active", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property DIO_Change() As String
            Get
                Return ResourceManager.GetString("DIO_Change", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property DIO_Inactive() As String
            Get
                Return ResourceManager.GetString("DIO_Inactive", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property DIO_NoTrigger() As String
            Get
                Return ResourceManager.GetString("DIO_NoTrigger", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Disabled() As String
            Get
                Return ResourceManager.GetString("Disabled", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Doors() As String
            Get
                Return ResourceManager.GetString("Doors", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property DownLeft() As String
            Get
                Return ResourceManager.GetString("DownLeft", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property DownRight() As String
            Get
                Return ResourceManager.GetString("DownRight", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Duration() As String
            Get
                Return ResourceManager.GetString("Duration", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property EmailAddress() As String
            Get
                Return ResourceManager.GetString("EmailAddress", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property EmailTest_FromString() As String
            Get
                Return ResourceManager.GetString("EmailTest_FromString", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property EmailTestFailed() As String
            Get
                Return ResourceManager.GetString("EmailTestFailed", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property EMailTestQueued() As String
            Get
                Return ResourceManager.GetString("EMailTestQueued", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property EmailTestSent() As String
            Get
                Return ResourceManager.GetString("EmailTestSent", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Enabled() As String
            Get
                Return ResourceManager.GetString("Enabled", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property EnableDualPlayers() As String
            Get
                Return ResourceManager.GetString("EnableDualPlayers", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property EndAddress() As String
            Get
                Return ResourceManager.GetString("EndAddress", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property EntryTime() As String
            Get
                Return ResourceManager.GetString("EntryTime", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Error_DBCleanup_ConnectionFail() As String
            Get
                Return ResourceManager.GetString("Error_DBCleanup_ConnectionFail", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Error_DBCleanup_CurrentServer() As String
            Get
                Return ResourceManager.GetString("Error_DBCleanup_CurrentServer", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Error_DBCleanup_ServerDisabled() As String
            Get
                Return ResourceManager.GetString("Error_DBCleanup_ServerDisabled", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Error_DBCleanup_ServerEnabled() As String
            Get
                Return ResourceManager.GetString("Error_DBCleanup_ServerEnabled", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Error_NoFiles() As String
            Get
                Return ResourceManager.GetString("Error_NoFiles", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorCameraLimit() As String
            Get
                Return ResourceManager.GetString("ErrorCameraLimit", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorCreateClipNoCameras() As String
            Get
                Return ResourceManager.GetString("ErrorCreateClipNoCameras", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorCreatingAClip() As String
            Get
                Return ResourceManager.GetString("ErrorCreatingAClip", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorDBVersion() As String
            Get
                Return ResourceManager.GetString("ErrorDBVersion", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorDeserializingServer() As String
            Get
                Return ResourceManager.GetString("ErrorDeserializingServer", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorExeNameBlank() As String
            Get
                Return ResourceManager.GetString("ErrorExeNameBlank", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorFailedToCreateClip() As String
            Get
                Return ResourceManager.GetString("ErrorFailedToCreateClip", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorFileRename() As String
            Get
                Return ResourceManager.GetString("ErrorFileRename", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorGettingImage() As String
            Get
                Return ResourceManager.GetString("ErrorGettingImage", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorGroupNameExists() As String
            Get
                Return ResourceManager.GetString("ErrorGroupNameExists", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorGroupPolicyLaunch() As String
            Get
                Return ResourceManager.GetString("ErrorGroupPolicyLaunch", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorHealthMonitor() As String
            Get
                Return ResourceManager.GetString("ErrorHealthMonitor", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorInitialization() As String
            Get
                Return ResourceManager.GetString("ErrorInitialization", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorInitializingProperties() As String
            Get
                Return ResourceManager.GetString("ErrorInitializingProperties", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorInsufficentvideo() As String
            Get
                Return ResourceManager.GetString("ErrorInsufficentvideo", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorInvalidFileName() As String
            Get
                Return ResourceManager.GetString("ErrorInvalidFileName", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorInvalidIP() As String
            Get
                Return ResourceManager.GetString("ErrorInvalidIP", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorInvalidKey() As String
            Get
                Return ResourceManager.GetString("ErrorInvalidKey", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorInvalidParameters() As String
            Get
                Return ResourceManager.GetString("ErrorInvalidParameters", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorInvalidSerialNumber() As String
            Get
                Return ResourceManager.GetString("ErrorInvalidSerialNumber", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorInvalidServerName() As String
            Get
                Return ResourceManager.GetString("ErrorInvalidServerName", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorInvalidUser() As String
            Get
                Return ResourceManager.GetString("ErrorInvalidUser", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorInvalidValue() As String
            Get
                Return ResourceManager.GetString("ErrorInvalidValue", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorLoadingFile() As String
            Get
                Return ResourceManager.GetString("ErrorLoadingFile", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorMaxAttempts() As String
            Get
                Return ResourceManager.GetString("ErrorMaxAttempts", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorMessageTextBlank() As String
            Get
                Return ResourceManager.GetString("ErrorMessageTextBlank", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorMissingDay() As String
            Get
                Return ResourceManager.GetString("ErrorMissingDay", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorMissingDayOfMonth() As String
            Get
                Return ResourceManager.GetString("ErrorMissingDayOfMonth", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorMissingInformation() As String
            Get
                Return ResourceManager.GetString("ErrorMissingInformation", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorMissingMonthlyScheduleType() As String
            Get
                Return ResourceManager.GetString("ErrorMissingMonthlyScheduleType", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorMissingScheduleType() As String
            Get
                Return ResourceManager.GetString("ErrorMissingScheduleType", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorMissingWeekOrDay() As String
            Get
                Return ResourceManager.GetString("ErrorMissingWeekOrDay", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorModelNotSet() As String
            Get
                Return ResourceManager.GetString("ErrorModelNotSet", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorMotionZoneUniqueName() As String
            Get
                Return ResourceManager.GetString("ErrorMotionZoneUniqueName", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNetworkFile() As String
            Get
                Return ResourceManager.GetString("ErrorNetworkFile", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNoAccessControlConfiguration() As String
            Get
                Return ResourceManager.GetString("ErrorNoAccessControlConfiguration", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNoBlank() As String
            Get
                Return ResourceManager.GetString("ErrorNoBlank", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNoCameras() As String
            Get
                Return ResourceManager.GetString("ErrorNoCameras", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNoCamerasQuestion() As String
            Get
                Return ResourceManager.GetString("ErrorNoCamerasQuestion", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNoDataPath() As String
            Get
                Return ResourceManager.GetString("ErrorNoDataPath", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNoDirectX() As String
            Get
                Return ResourceManager.GetString("ErrorNoDirectX", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNoDoors() As String
            Get
                Return ResourceManager.GetString("ErrorNoDoors", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNoGroupName() As String
            Get
                Return ResourceManager.GetString("ErrorNoGroupName", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNoGroupsSelected() As String
            Get
                Return ResourceManager.GetString("ErrorNoGroupsSelected", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNoHealthMonitor() As String
            Get
                Return ResourceManager.GetString("ErrorNoHealthMonitor", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNoImage() As String
            Get
                Return ResourceManager.GetString("ErrorNoImage", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNoLayouts() As String
            Get
                Return ResourceManager.GetString("ErrorNoLayouts", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNoLayoutSelected() As String
            Get
                Return ResourceManager.GetString("ErrorNoLayoutSelected", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNoLiveViewName() As String
            Get
                Return ResourceManager.GetString("ErrorNoLiveViewName", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNoLPRLicenses() As String
            Get
                Return ResourceManager.GetString("ErrorNoLPRLicenses", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNoMessage() As String
            Get
                Return ResourceManager.GetString("ErrorNoMessage", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNoName() As String
            Get
                Return ResourceManager.GetString("ErrorNoName", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNoProfileSelected() As String
            Get
                Return ResourceManager.GetString("ErrorNoProfileSelected", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNoRangeSelected() As String
            Get
                Return ResourceManager.GetString("ErrorNoRangeSelected", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNoRecordPermissions() As String
            Get
                Return ResourceManager.GetString("ErrorNoRecordPermissions", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNoRectangle() As String
            Get
                Return ResourceManager.GetString("ErrorNoRectangle", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNoRights() As String
            Get
                Return ResourceManager.GetString("ErrorNoRights", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNoServer() As String
            Get
                Return ResourceManager.GetString("ErrorNoServer", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNoServers() As String
            Get
                Return ResourceManager.GetString("ErrorNoServers", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNoUserName() As String
            Get
                Return ResourceManager.GetString("ErrorNoUserName", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNoUsers() As String
            Get
                Return ResourceManager.GetString("ErrorNoUsers", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNoUsersSelected() As String
            Get
                Return ResourceManager.GetString("ErrorNoUsersSelected", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNoValidDecoder() As String
            Get
                Return ResourceManager.GetString("ErrorNoValidDecoder", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNoValidDI() As String
            Get
                Return ResourceManager.GetString("ErrorNoValidDI", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNoValidDO() As String
            Get
                Return ResourceManager.GetString("ErrorNoValidDO", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNoValidImage() As String
            Get
                Return ResourceManager.GetString("ErrorNoValidImage", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNoValidPTZ() As String
            Get
                Return ResourceManager.GetString("ErrorNoValidPTZ", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNoValidPTZPreset() As String
            Get
                Return ResourceManager.GetString("ErrorNoValidPTZPreset", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNoValidVideo() As String
            Get
                Return ResourceManager.GetString("ErrorNoValidVideo", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNoValidVideoSource() As String
            Get
                Return ResourceManager.GetString("ErrorNoValidVideoSource", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNoVCACameras() As String
            Get
                Return ResourceManager.GetString("ErrorNoVCACameras", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorNoVCAEvent() As String
            Get
                Return ResourceManager.GetString("ErrorNoVCAEvent", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorOpeningCom() As String
            Get
                Return ResourceManager.GetString("ErrorOpeningCom", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorPlayingFile() As String
            Get
                Return ResourceManager.GetString("ErrorPlayingFile", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorProfileNameBlank() As String
            Get
                Return ResourceManager.GetString("ErrorProfileNameBlank", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorRegistrationFailed() As String
            Get
                Return ResourceManager.GetString("ErrorRegistrationFailed", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorRuleNameBlank() As String
            Get
                Return ResourceManager.GetString("ErrorRuleNameBlank", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorSerialNumber() As String
            Get
                Return ResourceManager.GetString("ErrorSerialNumber", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorServerNotConnected() As String
            Get
                Return ResourceManager.GetString("ErrorServerNotConnected", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ErrorSomeRecordPermissions() As String
            Get
                Return ResourceManager.GetString("ErrorSomeRecordPermissions", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property EULA() As String
            Get
                Return ResourceManager.GetString("EULA", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ExitQuestion() As String
            Get
                Return ResourceManager.GetString("ExitQuestion", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property FacilityMap() As String
            Get
                Return ResourceManager.GetString("FacilityMap", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property FacilityMapGenericItems() As String
            Get
                Return ResourceManager.GetString("FacilityMapGenericItems", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property FacilityMapNoName() As String
            Get
                Return ResourceManager.GetString("FacilityMapNoName", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property FacilityMaps() As String
            Get
                Return ResourceManager.GetString("FacilityMaps", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property FacilityMaps_All() As String
            Get
                Return ResourceManager.GetString("FacilityMaps_All", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property FacilityMapSetup_HideCameras() As String
            Get
                Return ResourceManager.GetString("FacilityMapSetup_HideCameras", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property FacilityMapSetup_HideFacilityMap() As String
            Get
                Return ResourceManager.GetString("FacilityMapSetup_HideFacilityMap", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property FacilityMapSetup_HideLayouts() As String
            Get
                Return ResourceManager.GetString("FacilityMapSetup_HideLayouts", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property FacilityMapSetup_HideNames() As String
            Get
                Return ResourceManager.GetString("FacilityMapSetup_HideNames", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property FacilityMapSetup_HideRange() As String
            Get
                Return ResourceManager.GetString("FacilityMapSetup_HideRange", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property FacilityMapSetup_HideZoomBar() As String
            Get
                Return ResourceManager.GetString("FacilityMapSetup_HideZoomBar", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property FacilityMapSetup_ShowCameras() As String
            Get
                Return ResourceManager.GetString("FacilityMapSetup_ShowCameras", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property FacilityMapSetup_ShowFacilityMap() As String
            Get
                Return ResourceManager.GetString("FacilityMapSetup_ShowFacilityMap", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property FacilityMapSetup_ShowLayouts() As String
            Get
                Return ResourceManager.GetString("FacilityMapSetup_ShowLayouts", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property FacilityMapSetup_ShowNames() As String
            Get
                Return ResourceManager.GetString("FacilityMapSetup_ShowNames", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property FacilityMapSetup_ShowRange() As String
            Get
                Return ResourceManager.GetString("FacilityMapSetup_ShowRange", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property FacilityMapSetup_ShowZoomBar() As String
            Get
                Return ResourceManager.GetString("FacilityMapSetup_ShowZoomBar", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property File() As String
            Get
                Return ResourceManager.GetString("File", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property FinishedAdding() As String
            Get
                Return ResourceManager.GetString("FinishedAdding", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property FinishedFileExport() As String
            Get
                Return ResourceManager.GetString("FinishedFileExport", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property First() As String
            Get
                Return ResourceManager.GetString("First", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property FocusFar() As String
            Get
                Return ResourceManager.GetString("FocusFar", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property FocusNear() As String
            Get
                Return ResourceManager.GetString("FocusNear", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property FolderNode_Archive() As String
            Get
                Return ResourceManager.GetString("FolderNode_Archive", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property FolderNode_LastWeek() As String
            Get
                Return ResourceManager.GetString("FolderNode_LastWeek", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property FolderNode_Today() As String
            Get
                Return ResourceManager.GetString("FolderNode_Today", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property FolderNode_TwoWeeksAgo() As String
            Get
                Return ResourceManager.GetString("FolderNode_TwoWeeksAgo", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property FolderNode_Yesterday() As String
            Get
                Return ResourceManager.GetString("FolderNode_Yesterday", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Fourth() As String
            Get
                Return ResourceManager.GetString("Fourth", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property General() As String
            Get
                Return ResourceManager.GetString("General", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property GeneralVideoClip_ClipDuration() As String
            Get
                Return ResourceManager.GetString("GeneralVideoClip_ClipDuration", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property GeneralVideoClip_ClipLength() As String
            Get
                Return ResourceManager.GetString("GeneralVideoClip_ClipLength", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property GeneralVideoClip_ErrorCDW() As String
            Get
                Return ResourceManager.GetString("GeneralVideoClip_ErrorCDW", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property GeneralVideoClip_ErrorFailed() As String
            Get
                Return ResourceManager.GetString("GeneralVideoClip_ErrorFailed", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property GeneralVideoClip_ErrorNotEnoughFrames() As String
            Get
                Return ResourceManager.GetString("GeneralVideoClip_ErrorNotEnoughFrames", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property GeneralVideoClip_Frames() As String
            Get
                Return ResourceManager.GetString("GeneralVideoClip_Frames", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property GeneralVideoClip_NoValidFile() As String
            Get
                Return ResourceManager.GetString("GeneralVideoClip_NoValidFile", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property GeneralVideoClip_Seconds() As String
            Get
                Return ResourceManager.GetString("GeneralVideoClip_Seconds", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property GeneralVideoClip_Success() As String
            Get
                Return ResourceManager.GetString("GeneralVideoClip_Success", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property GeneralVideoClip_Success_2() As String
            Get
                Return ResourceManager.GetString("GeneralVideoClip_Success_2", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property GroupManager() As String
            Get
                Return ResourceManager.GetString("GroupManager", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property GroupPolicyEditor() As String
            Get
                Return ResourceManager.GetString("GroupPolicyEditor", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property GuardTour() As String
            Get
                Return ResourceManager.GetString("GuardTour", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property HealthMonitor() As String
            Get
                Return ResourceManager.GetString("HealthMonitor", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property HealthMonitorFound() As String
            Get
                Return ResourceManager.GetString("HealthMonitorFound", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property HelpFileName() As String
            Get
                Return ResourceManager.GetString("HelpFileName", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property High() As String
            Get
                Return ResourceManager.GetString("High", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Highest() As String
            Get
                Return ResourceManager.GetString("Highest", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Hour() As String
            Get
                Return ResourceManager.GetString("Hour", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property InformationDrawMotionZone() As String
            Get
                Return ResourceManager.GetString("InformationDrawMotionZone", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Initiailization() As String
            Get
                Return ResourceManager.GetString("Initiailization", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Initialization_PreviousInstall() As String
            Get
                Return ResourceManager.GetString("Initialization_PreviousInstall", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Initialization_Title() As String
            Get
                Return ResourceManager.GetString("Initialization_Title", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property InitializationError_DBError() As String
            Get
                Return ResourceManager.GetString("InitializationError_DBError", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property IP_Discovery() As String
            Get
                Return ResourceManager.GetString("IP_Discovery", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property IP_Discovery_Complete() As String
            Get
                Return ResourceManager.GetString("IP_Discovery_Complete", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property iPlayer() As String
            Get
                Return ResourceManager.GetString("iPlayer", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property iPlayer_BadFile() As String
            Get
                Return ResourceManager.GetString("iPlayer_BadFile", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property iPlayer_Error_BadFileFormat() As String
            Get
                Return ResourceManager.GetString("iPlayer_Error_BadFileFormat", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property iPlayer_Error_ClosingCom() As String
            Get
                Return ResourceManager.GetString("iPlayer_Error_ClosingCom", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property iPlayer_Error_CorruptedFile() As String
            Get
                Return ResourceManager.GetString("iPlayer_Error_CorruptedFile", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property iPlayer_Error_FileMissing() As String
            Get
                Return ResourceManager.GetString("iPlayer_Error_FileMissing", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property iPlayer_Error_NextFrame() As String
            Get
                Return ResourceManager.GetString("iPlayer_Error_NextFrame", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property iPlayer_Error_Play() As String
            Get
                Return ResourceManager.GetString("iPlayer_Error_Play", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property iPlayer_Error_Stop() As String
            Get
                Return ResourceManager.GetString("iPlayer_Error_Stop", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property iPlayer_Error_Trackbar() As String
            Get
                Return ResourceManager.GetString("iPlayer_Error_Trackbar", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property iPlayer_ErrorNotEnoughInformation() As String
            Get
                Return ResourceManager.GetString("iPlayer_ErrorNotEnoughInformation", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Public ReadOnly Property iPlayer1() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("iPlayer1", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property IPServer() As String
            Get
                Return ResourceManager.GetString("IPServer", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property IPServerActivation() As String
            Get
                Return ResourceManager.GetString("IPServerActivation", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property IPServerRegistration() As String
            Get
                Return ResourceManager.GetString("IPServerRegistration", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property IPServers() As String
            Get
                Return ResourceManager.GetString("IPServers", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Last() As String
            Get
                Return ResourceManager.GetString("Last", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Layout_AllLayout() As String
            Get
                Return ResourceManager.GetString("Layout_AllLayout", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Layout_DefaultLayoutName() As String
            Get
                Return ResourceManager.GetString("Layout_DefaultLayoutName", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Layout_Groups() As String
            Get
                Return ResourceManager.GetString("Layout_Groups", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Layout_Layout() As String
            Get
                Return ResourceManager.GetString("Layout_Layout", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Layout_LayoutOverview() As String
            Get
                Return ResourceManager.GetString("Layout_LayoutOverview", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Layout_Properties() As String
            Get
                Return ResourceManager.GetString("Layout_Properties", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property LayoutDelete() As String
            Get
                Return ResourceManager.GetString("LayoutDelete", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property LayoutNoName() As String
            Get
                Return ResourceManager.GetString("LayoutNoName", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property LayoutSetup_BlankCamera() As String
            Get
                Return ResourceManager.GetString("LayoutSetup_BlankCamera", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property LayoutSetup_MaxCameras() As String
            Get
                Return ResourceManager.GetString("LayoutSetup_MaxCameras", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property LayoutTour() As String
            Get
                Return ResourceManager.GetString("LayoutTour", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property LicenseWarning() As String
            Get
                Return ResourceManager.GetString("LicenseWarning", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property LiveViewDelete() As String
            Get
                Return ResourceManager.GetString("LiveViewDelete", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property LiveViewWindow() As String
            Get
                Return ResourceManager.GetString("LiveViewWindow", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property LiveWindow() As String
            Get
                Return ResourceManager.GetString("LiveWindow", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property LocenseWarning2() As String
            Get
                Return ResourceManager.GetString("LocenseWarning2", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property LongTermStorage() As String
            Get
                Return ResourceManager.GetString("LongTermStorage", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Low() As String
            Get
                Return ResourceManager.GetString("Low", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Lowest() As String
            Get
                Return ResourceManager.GetString("Lowest", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Maintenance() As String
            Get
                Return ResourceManager.GetString("Maintenance", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property MaintenanceAddedNote() As String
            Get
                Return ResourceManager.GetString("MaintenanceAddedNote", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property MaintenanceAddedOn() As String
            Get
                Return ResourceManager.GetString("MaintenanceAddedOn", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Manual() As String
            Get
                Return ResourceManager.GetString("Manual", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Maximize() As String
            Get
                Return ResourceManager.GetString("Maximize", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property MaximumSpeed() As String
            Get
                Return ResourceManager.GetString("MaximumSpeed", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property MaxLicensedCameras1() As String
            Get
                Return ResourceManager.GetString("MaxLicensedCameras1", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property MaxLicensedCameras2() As String
            Get
                Return ResourceManager.GetString("MaxLicensedCameras2", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property MaxLicensedCameras3() As String
            Get
                Return ResourceManager.GetString("MaxLicensedCameras3", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Media_Fixer() As String
            Get
                Return ResourceManager.GetString("Media_Fixer", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property MediaFileDownload_Complete() As String
            Get
                Return ResourceManager.GetString("MediaFileDownload_Complete", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property MediaFileDownload_Error() As String
            Get
                Return ResourceManager.GetString("MediaFileDownload_Error", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property MediaFileDownload_NotComplete() As String
            Get
                Return ResourceManager.GetString("MediaFileDownload_NotComplete", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Mini_Ptz_Title() As String
            Get
                Return ResourceManager.GetString("Mini_Ptz_Title", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Minimize() As String
            Get
                Return ResourceManager.GetString("Minimize", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Minute() As String
            Get
                Return ResourceManager.GetString("Minute", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Monitor() As String
            Get
                Return ResourceManager.GetString("Monitor", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property MonitorStation() As String
            Get
                Return ResourceManager.GetString("MonitorStation", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property MoreServersQuestion() As String
            Get
                Return ResourceManager.GetString("MoreServersQuestion", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property MotionPlayer_LocateVideo() As String
            Get
                Return ResourceManager.GetString("MotionPlayer_LocateVideo", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property MotionSettings() As String
            Get
                Return ResourceManager.GetString("MotionSettings", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property MotionZone_Zone() As String
            Get
                Return ResourceManager.GetString("MotionZone_Zone", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Mute() As String
            Get
                Return ResourceManager.GetString("Mute", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Name() As String
            Get
                Return ResourceManager.GetString("Name", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property NetworkMediaPlayer() As String
            Get
                Return ResourceManager.GetString("NetworkMediaPlayer", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property NewCamera() As String
            Get
                Return ResourceManager.GetString("NewCamera", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property NewRule() As String
            Get
                Return ResourceManager.GetString("NewRule", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property NewSchedule() As String
            Get
                Return ResourceManager.GetString("NewSchedule", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property NoCameras() As String
            Get
                Return ResourceManager.GetString("NoCameras", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Normal() As String
            Get
                Return ResourceManager.GetString("Normal", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property NotConfigured() As String
            Get
                Return ResourceManager.GetString("NotConfigured", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property NotConnected() As String
            Get
                Return ResourceManager.GetString("NotConnected", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property NoTimeStamp() As String
            Get
                Return ResourceManager.GetString("NoTimeStamp", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property NoVideoFound() As String
            Get
                Return ResourceManager.GetString("NoVideoFound", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Ok() As String
            Get
                Return ResourceManager.GetString("Ok", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property OpenShutter() As String
            Get
                Return ResourceManager.GetString("OpenShutter", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Page() As String
            Get
                Return ResourceManager.GetString("Page", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property PanLeft() As String
            Get
                Return ResourceManager.GetString("PanLeft", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property PanRight() As String
            Get
                Return ResourceManager.GetString("PanRight", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property PassedDBTest() As String
            Get
                Return ResourceManager.GetString("PassedDBTest", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Player_Download() As String
            Get
                Return ResourceManager.GetString("Player_Download", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Player_Faster() As String
            Get
                Return ResourceManager.GetString("Player_Faster", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Player_NextFile() As String
            Get
                Return ResourceManager.GetString("Player_NextFile", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Player_ObjectSearchEnable() As String
            Get
                Return ResourceManager.GetString("Player_ObjectSearchEnable", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Player_ObjectSearchFound() As String
            Get
                Return ResourceManager.GetString("Player_ObjectSearchFound", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Player_ObjectSearchNext() As String
            Get
                Return ResourceManager.GetString("Player_ObjectSearchNext", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Player_ObjectSearchOptions() As String
            Get
                Return ResourceManager.GetString("Player_ObjectSearchOptions", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Player_Play() As String
            Get
                Return ResourceManager.GetString("Player_Play", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Player_PreviousFile() As String
            Get
                Return ResourceManager.GetString("Player_PreviousFile", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Player_SaveClip() As String
            Get
                Return ResourceManager.GetString("Player_SaveClip", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Player_SlowerSpeed() As String
            Get
                Return ResourceManager.GetString("Player_SlowerSpeed", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Player_StartArrow() As String
            Get
                Return ResourceManager.GetString("Player_StartArrow", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Player_StepBack() As String
            Get
                Return ResourceManager.GetString("Player_StepBack", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Player_StepForward() As String
            Get
                Return ResourceManager.GetString("Player_StepForward", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Player_Stop() As String
            Get
                Return ResourceManager.GetString("Player_Stop", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Player_StopArrow() As String
            Get
                Return ResourceManager.GetString("Player_StopArrow", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property pnlPlayBackground() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pnlPlayBackground", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property PointOfSale() As String
            Get
                Return ResourceManager.GetString("PointOfSale", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property PressAndHold() As String
            Get
                Return ResourceManager.GetString("PressAndHold", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property PrivacyZone_Title() As String
            Get
                Return ResourceManager.GetString("PrivacyZone_Title", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property PrivacyZone_Zone() As String
            Get
                Return ResourceManager.GetString("PrivacyZone_Zone", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ProductPlayer() As String
            Get
                Return ResourceManager.GetString("ProductPlayer", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Properties() As String
            Get
                Return ResourceManager.GetString("Properties", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property PTZ_Error_No_Camera() As String
            Get
                Return ResourceManager.GetString("PTZ_Error_No_Camera", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property PTZ_Error_No_Server() As String
            Get
                Return ResourceManager.GetString("PTZ_Error_No_Server", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property PTZ_ErrorNoCameras() As String
            Get
                Return ResourceManager.GetString("PTZ_ErrorNoCameras", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property PTZ_ErrorNoLabel() As String
            Get
                Return ResourceManager.GetString("PTZ_ErrorNoLabel", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property PTZ_PresetAddWarning() As String
            Get
                Return ResourceManager.GetString("PTZ_PresetAddWarning", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property PTZ_PresetDeleteWarning() As String
            Get
                Return ResourceManager.GetString("PTZ_PresetDeleteWarning", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property PTZ_PresetInputName1() As String
            Get
                Return ResourceManager.GetString("PTZ_PresetInputName1", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property PTZ_PresetInputName2Chars() As String
            Get
                Return ResourceManager.GetString("PTZ_PresetInputName2Chars", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property PTZ_PresetInputName3ForbiddenChars() As String
            Get
                Return ResourceManager.GetString("PTZ_PresetInputName3ForbiddenChars", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property PTZ_PresetOperationTitle() As String
            Get
                Return ResourceManager.GetString("PTZ_PresetOperationTitle", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property PTZ_PresetSelectReminder() As String
            Get
                Return ResourceManager.GetString("PTZ_PresetSelectReminder", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property PtzPriority() As String
            Get
                Return ResourceManager.GetString("PtzPriority", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property PTZQuestion() As String
            Get
                Return ResourceManager.GetString("PTZQuestion", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property QuestionAddServer() As String
            Get
                Return ResourceManager.GetString("QuestionAddServer", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property QuickSelect() As String
            Get
                Return ResourceManager.GetString("QuickSelect", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Registration() As String
            Get
                Return ResourceManager.GetString("Registration", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Registration_DaysLeft() As String
            Get
                Return ResourceManager.GetString("Registration_DaysLeft", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Registration_DaysLeft2() As String
            Get
                Return ResourceManager.GetString("Registration_DaysLeft2", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Registration_FailedToReachWebService() As String
            Get
                Return ResourceManager.GetString("Registration_FailedToReachWebService", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Registration_Invalid() As String
            Get
                Return ResourceManager.GetString("Registration_Invalid", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Registration_SaveLocal() As String
            Get
                Return ResourceManager.GetString("Registration_SaveLocal", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Registration_SaveLocal2() As String
            Get
                Return ResourceManager.GetString("Registration_SaveLocal2", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property RegistrationCanceled() As String
            Get
                Return ResourceManager.GetString("RegistrationCanceled", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property RegistrationIP() As String
            Get
                Return ResourceManager.GetString("RegistrationIP", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property resize_dn_ms() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("resize_dn_ms", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property resize_dn_over() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("resize_dn_over", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property resize_up_ms() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("resize_up_ms", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property resize_up_over() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("resize_up_over", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property RestartMessage() As String
            Get
                Return ResourceManager.GetString("RestartMessage", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property SaveNow() As String
            Get
                Return ResourceManager.GetString("SaveNow", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ScheduledTimes() As String
            Get
                Return ResourceManager.GetString("ScheduledTimes", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Second() As String
            Get
                Return ResourceManager.GetString("Second", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property SecondPlace() As String
            Get
                Return ResourceManager.GetString("SecondPlace", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Server() As String
            Get
                Return ResourceManager.GetString("Server", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ServerConfiguration() As String
            Get
                Return ResourceManager.GetString("ServerConfiguration", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ServerInformation() As String
            Get
                Return ResourceManager.GetString("ServerInformation", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ServerIP() As String
            Get
                Return ResourceManager.GetString("ServerIP", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ServerManager() As String
            Get
                Return ResourceManager.GetString("ServerManager", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ServerName() As String
            Get
                Return ResourceManager.GetString("ServerName", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ServersSetup() As String
            Get
                Return ResourceManager.GetString("ServersSetup", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ServerUnconnected() As String
            Get
                Return ResourceManager.GetString("ServerUnconnected", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property SetupConfig_Camera() As String
            Get
                Return ResourceManager.GetString("SetupConfig_Camera", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property SetupConfig_HealtMOnitor() As String
            Get
                Return ResourceManager.GetString("SetupConfig_HealtMOnitor", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property SetupConfig_Layouts() As String
            Get
                Return ResourceManager.GetString("SetupConfig_Layouts", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property SetupConfig_Server() As String
            Get
                Return ResourceManager.GetString("SetupConfig_Server", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property SetupConfiguration() As String
            Get
                Return ResourceManager.GetString("SetupConfiguration", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property SmallestSize() As String
            Get
                Return ResourceManager.GetString("SmallestSize", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Snapshot() As String
            Get
                Return ResourceManager.GetString("Snapshot", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Sound() As String
            Get
                Return ResourceManager.GetString("Sound", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Source() As String
            Get
                Return ResourceManager.GetString("Source", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property status_Finished() As String
            Get
                Return ResourceManager.GetString("status_Finished", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property status_Finished_2() As String
            Get
                Return ResourceManager.GetString("status_Finished_2", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property status_NotStarted() As String
            Get
                Return ResourceManager.GetString("status_NotStarted", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property status_Workin() As String
            Get
                Return ResourceManager.GetString("status_Workin", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property SynchInstructionPressPlay() As String
            Get
                Return ResourceManager.GetString("SynchInstructionPressPlay", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property SynchInstructionReverse() As String
            Get
                Return ResourceManager.GetString("SynchInstructionReverse", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property SynchInstructionsDragDrop() As String
            Get
                Return ResourceManager.GetString("SynchInstructionsDragDrop", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property SynchInstructionsNormal() As String
            Get
                Return ResourceManager.GetString("SynchInstructionsNormal", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property SynchInstructionsPlaying() As String
            Get
                Return ResourceManager.GetString("SynchInstructionsPlaying", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property SynchInstructionsTimeline() As String
            Get
                Return ResourceManager.GetString("SynchInstructionsTimeline", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property SynchPlayer_CreateAClip() As String
            Get
                Return ResourceManager.GetString("SynchPlayer_CreateAClip", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property SynchPlayer_FastBackwards() As String
            Get
                Return ResourceManager.GetString("SynchPlayer_FastBackwards", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property SynchPlayer_FastForward() As String
            Get
                Return ResourceManager.GetString("SynchPlayer_FastForward", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property SynchPlayer_Pause() As String
            Get
                Return ResourceManager.GetString("SynchPlayer_Pause", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property SynchPlayer_Play() As String
            Get
                Return ResourceManager.GetString("SynchPlayer_Play", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property SynchPlayer_Reverse() As String
            Get
                Return ResourceManager.GetString("SynchPlayer_Reverse", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property SystemLog_of() As String
            Get
                Return ResourceManager.GetString("SystemLog_of", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property SystemLogMessage() As String
            Get
                Return ResourceManager.GetString("SystemLogMessage", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskButtons() As String
            Get
                Return ResourceManager.GetString("TaskButtons", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager() As String
            Get
                Return ResourceManager.GetString("TaskManager", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_ActionLog() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_ActionLog", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_ActionLog_Desc() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_ActionLog_Desc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_AlarmWindow() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_AlarmWindow", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_AlarmWindow_Desc() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_AlarmWindow_Desc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_Beep() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_Beep", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_Beep_Desc() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_Beep_Desc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_DigitalOutput() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_DigitalOutput", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_DigitalOutput_Desc() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_DigitalOutput_Desc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_DoorState() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_DoorState", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_DoorState_Description() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_DoorState_Description", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_Email() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_Email", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_Email_BadFromAddress() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_Email_BadFromAddress", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_Email_Desc() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_Email_Desc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_Email_NoFromAddress() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_Email_NoFromAddress", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_Email_NoRecipient() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_Email_NoRecipient", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_EmailAvi() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_EmailAvi", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_EmailAvi_Desc() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_EmailAvi_Desc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_EmailFlashback() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_EmailFlashback", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_EmailFlashback_Desc() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_EmailFlashback_Desc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_EmailSnapshot() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_EmailSnapshot", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_EmailSnapshot_Desc() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_EmailSnapshot_Desc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_ExecuteProgram() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_ExecuteProgram", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_ExecuteProgram_Desc() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_ExecuteProgram_Desc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_FacilityMapAlarm() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_FacilityMapAlarm", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_FacilityMapAlarm_Desc() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_FacilityMapAlarm_Desc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_FileManipulation() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_FileManipulation", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_HealthMonitor() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_HealthMonitor", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_HealthMonitorMessage_Desc() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_HealthMonitorMessage_Desc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_HttpCommand() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_HttpCommand", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_HttpCommand_Desc() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_HttpCommand_Desc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_InstantReplay() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_InstantReplay", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_InstantReplay_Desc() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_InstantReplay_Desc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_Interview() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_Interview", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_Interview_Desc() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_Interview_Desc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_LiveWindow() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_LiveWindow", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_LiveWindow_Desc() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_LiveWindow_Desc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_MessageInstruction() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_MessageInstruction", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_MessageInstruction_Desc() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_MessageInstruction_Desc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_MoveDeleteFile() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_MoveDeleteFile", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_NetworkDecoder() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_NetworkDecoder", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_NetworkDecoder_Desc() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_NetworkDecoder_Desc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_PTZ() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_PTZ", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_PTZ_Desc() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_PTZ_Desc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_Record() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_Record", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_Record_Desc() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_Record_Desc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_Record_NewFile_Ending() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_Record_NewFile_Ending", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_Record_NewFile_Never() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_Record_NewFile_Never", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_Record_NewFile_StartEnd() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_Record_NewFile_StartEnd", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_Record_NewFile_Starting() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_Record_NewFile_Starting", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_RecordAudio() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_RecordAudio", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_RecordAudio_Desc() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_RecordAudio_Desc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_SendSnapShot() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_SendSnapShot", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_SwitchAudio() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_SwitchAudio", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_SwitchAudio_Desc() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_SwitchAudio_Desc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_SwitchCamera() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_SwitchCamera", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_SwitchCamera_Desc() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_SwitchCamera_Desc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_SwitchLayout() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_SwitchLayout", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_SwitchLayout_Desc() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_SwitchLayout_Desc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_TCPMessage() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_TCPMessage", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_TCPMessage_Desc() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_TCPMessage_Desc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_VeryLowFPSRecord() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_VeryLowFPSRecord", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_VeryLowFPSRecord_Desc() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_VeryLowFPSRecord_Desc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Action_VeryLowFPSRecord_NoFolder() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_VeryLowFPSRecord_NoFolder", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_ActionEmail_ClearAll() As String
            Get
                Return ResourceManager.GetString("TaskManager_ActionEmail_ClearAll", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_ActionEmail_Eos() As String
            Get
                Return ResourceManager.GetString("TaskManager_ActionEmail_Eos", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_ActionEmail_Length() As String
            Get
                Return ResourceManager.GetString("TaskManager_ActionEmail_Length", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_ActionEmail_Max() As String
            Get
                Return ResourceManager.GetString("TaskManager_ActionEmail_Max", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_ActionEmail_Min() As String
            Get
                Return ResourceManager.GetString("TaskManager_ActionEmail_Min", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_ActionEmail_NoChange() As String
            Get
                Return ResourceManager.GetString("TaskManager_ActionEmail_NoChange", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_ActionEmail_SelectAll() As String
            Get
                Return ResourceManager.GetString("TaskManager_ActionEmail_SelectAll", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Condition_AccessControl() As String
            Get
                Return ResourceManager.GetString("TaskManager_Condition_AccessControl", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Condition_AccessControl_Desc() As String
            Get
                Return ResourceManager.GetString("TaskManager_Condition_AccessControl_Desc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Condition_Button() As String
            Get
                Return ResourceManager.GetString("TaskManager_Condition_Button", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Condition_Button_Desc() As String
            Get
                Return ResourceManager.GetString("TaskManager_Condition_Button_Desc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Condition_Button_IDUsed() As String
            Get
                Return ResourceManager.GetString("TaskManager_Condition_Button_IDUsed", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Condition_Button_NextIDError() As String
            Get
                Return ResourceManager.GetString("TaskManager_Condition_Button_NextIDError", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Condition_Button_NextIDQuestion() As String
            Get
                Return ResourceManager.GetString("TaskManager_Condition_Button_NextIDQuestion", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Condition_DI() As String
            Get
                Return ResourceManager.GetString("TaskManager_Condition_DI", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Condition_DI_Desc() As String
            Get
                Return ResourceManager.GetString("TaskManager_Condition_DI_Desc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Condition_LPR() As String
            Get
                Return ResourceManager.GetString("TaskManager_Condition_LPR", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Condition_LPR_Desc() As String
            Get
                Return ResourceManager.GetString("TaskManager_Condition_LPR_Desc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Condition_NoCameraWrite() As String
            Get
                Return ResourceManager.GetString("TaskManager_Condition_NoCameraWrite", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Condition_NoCameraWrite_Desc() As String
            Get
                Return ResourceManager.GetString("TaskManager_Condition_NoCameraWrite_Desc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Condition_NoWrites() As String
            Get
                Return ResourceManager.GetString("TaskManager_Condition_NoWrites", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Condition_Sdk() As String
            Get
                Return ResourceManager.GetString("TaskManager_Condition_Sdk", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Condition_Sdk_Desc() As String
            Get
                Return ResourceManager.GetString("TaskManager_Condition_Sdk_Desc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Condition_Sdk_NextPortError() As String
            Get
                Return ResourceManager.GetString("TaskManager_Condition_Sdk_NextPortError", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Condition_Sdk_NextPortQuestion() As String
            Get
                Return ResourceManager.GetString("TaskManager_Condition_Sdk_NextPortQuestion", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Condition_Sdk_PortUsed() As String
            Get
                Return ResourceManager.GetString("TaskManager_Condition_Sdk_PortUsed", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Condition_VideoAnalytics() As String
            Get
                Return ResourceManager.GetString("TaskManager_Condition_VideoAnalytics", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Condition_VideoAnalytics_Desc() As String
            Get
                Return ResourceManager.GetString("TaskManager_Condition_VideoAnalytics_Desc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Condition_VideoMotion() As String
            Get
                Return ResourceManager.GetString("TaskManager_Condition_VideoMotion", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Condition_VideoMotion_Desc() As String
            Get
                Return ResourceManager.GetString("TaskManager_Condition_VideoMotion_Desc", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Error_InvalidPortNumber() As String
            Get
                Return ResourceManager.GetString("TaskManager_Error_InvalidPortNumber", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Error_NoCamera() As String
            Get
                Return ResourceManager.GetString("TaskManager_Error_NoCamera", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_RecordAlways() As String
            Get
                Return ResourceManager.GetString("TaskManager_RecordAlways", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_RecordDefault() As String
            Get
                Return ResourceManager.GetString("TaskManager_RecordDefault", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_RecordMotion() As String
            Get
                Return ResourceManager.GetString("TaskManager_RecordMotion", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_RecordOff() As String
            Get
                Return ResourceManager.GetString("TaskManager_RecordOff", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Schedule() As String
            Get
                Return ResourceManager.GetString("TaskManager_Schedule", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TaskManager_Schedule_InvaidTime() As String
            Get
                Return ResourceManager.GetString("TaskManager_Schedule_InvaidTime", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Third() As String
            Get
                Return ResourceManager.GetString("Third", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ThirtySecond() As String
            Get
                Return ResourceManager.GetString("ThirtySecond", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TiltDown() As String
            Get
                Return ResourceManager.GetString("TiltDown", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TiltUp() As String
            Get
                Return ResourceManager.GetString("TiltUp", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Tools() As String
            Get
                Return ResourceManager.GetString("Tools", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property TVDecoders() As String
            Get
                Return ResourceManager.GetString("TVDecoders", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Unknown() As String
            Get
                Return ResourceManager.GetString("Unknown", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Unregistered() As String
            Get
                Return ResourceManager.GetString("Unregistered", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property UpdateMessage() As String
            Get
                Return ResourceManager.GetString("UpdateMessage", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property UpLeft() As String
            Get
                Return ResourceManager.GetString("UpLeft", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property UpRight() As String
            Get
                Return ResourceManager.GetString("UpRight", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property UseCameraSetting() As String
            Get
                Return ResourceManager.GetString("UseCameraSetting", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property UserAddNew_All_Audio() As String
            Get
                Return ResourceManager.GetString("UserAddNew_All_Audio", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property UserAddNew_All_Clip() As String
            Get
                Return ResourceManager.GetString("UserAddNew_All_Clip", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property UserAddNew_All_Live() As String
            Get
                Return ResourceManager.GetString("UserAddNew_All_Live", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property UserAddNew_All_Ptz() As String
            Get
                Return ResourceManager.GetString("UserAddNew_All_Ptz", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property UserAddNew_AllRecorded() As String
            Get
                Return ResourceManager.GetString("UserAddNew_AllRecorded", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property UserAddNew_Cancel() As String
            Get
                Return ResourceManager.GetString("UserAddNew_Cancel", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property UserAddNew_ErrorNoAdmin() As String
            Get
                Return ResourceManager.GetString("UserAddNew_ErrorNoAdmin", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property UserAddNew_ErrorPasswordMissmatch() As String
            Get
                Return ResourceManager.GetString("UserAddNew_ErrorPasswordMissmatch", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property UserAddNew_No_Audio() As String
            Get
                Return ResourceManager.GetString("UserAddNew_No_Audio", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property UserAddNew_No_Clip() As String
            Get
                Return ResourceManager.GetString("UserAddNew_No_Clip", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property UserAddNew_No_Live() As String
            Get
                Return ResourceManager.GetString("UserAddNew_No_Live", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property UserAddNew_No_Ptz() As String
            Get
                Return ResourceManager.GetString("UserAddNew_No_Ptz", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property UserAddNew_No_Recorded() As String
            Get
                Return ResourceManager.GetString("UserAddNew_No_Recorded", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property UserAddNew_OK() As String
            Get
                Return ResourceManager.GetString("UserAddNew_OK", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property UserManager() As String
            Get
                Return ResourceManager.GetString("UserManager", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property UserName() As String
            Get
                Return ResourceManager.GetString("UserName", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property UserNamePasswordBlank() As String
            Get
                Return ResourceManager.GetString("UserNamePasswordBlank", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Validating() As String
            Get
                Return ResourceManager.GetString("Validating", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ValidatingCode() As String
            Get
                Return ResourceManager.GetString("ValidatingCode", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property VideoFill() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VideoFill", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property VideoPlayer_Browse_Description() As String
            Get
                Return ResourceManager.GetString("VideoPlayer_Browse_Description", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property VideoPlayer_Browse_Over() As String
            Get
                Return ResourceManager.GetString("VideoPlayer_Browse_Over", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property VideoPlayerMain_MagnifyImage() As String
            Get
                Return ResourceManager.GetString("VideoPlayerMain_MagnifyImage", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property VideoPlayerMain_MotionPlayer() As String
            Get
                Return ResourceManager.GetString("VideoPlayerMain_MotionPlayer", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property VideoPlayerMain_OpenFil() As String
            Get
                Return ResourceManager.GetString("VideoPlayerMain_OpenFil", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property VideoPlayerMain_Panorama() As String
            Get
                Return ResourceManager.GetString("VideoPlayerMain_Panorama", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property VideoPlayerMain_Quad() As String
            Get
                Return ResourceManager.GetString("VideoPlayerMain_Quad", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property VideoPlayerMain_SinglePlayer() As String
            Get
                Return ResourceManager.GetString("VideoPlayerMain_SinglePlayer", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property VideoPlayerMain_Timeline() As String
            Get
                Return ResourceManager.GetString("VideoPlayerMain_Timeline", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property VideoPlayerMain_ZoomIn() As String
            Get
                Return ResourceManager.GetString("VideoPlayerMain_ZoomIn", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property VideoPlayerMain_ZoomOut() As String
            Get
                Return ResourceManager.GetString("VideoPlayerMain_ZoomOut", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property VideoSettings() As String
            Get
                Return ResourceManager.GetString("VideoSettings", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property VideoWallCameraWarningMessage() As String
            Get
                Return ResourceManager.GetString("VideoWallCameraWarningMessage", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property VideoWallLayoutWarningMessage() As String
            Get
                Return ResourceManager.GetString("VideoWallLayoutWarningMessage", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property VideoWallServerWarningMessage() As String
            Get
                Return ResourceManager.GetString("VideoWallServerWarningMessage", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property VideoWallWarningMessage2() As String
            Get
                Return ResourceManager.GetString("VideoWallWarningMessage2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Public ReadOnly Property viewer() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("viewer", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property Volume() As String
            Get
                Return ResourceManager.GetString("Volume", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Warning_AllFiles() As String
            Get
                Return ResourceManager.GetString("Warning_AllFiles", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Warning_DBCleanup_Delete() As String
            Get
                Return ResourceManager.GetString("Warning_DBCleanup_Delete", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Warning_NotFinished() As String
            Get
                Return ResourceManager.GetString("Warning_NotFinished", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property WarningChangeRequiresRestart() As String
            Get
                Return ResourceManager.GetString("WarningChangeRequiresRestart", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property WarningClearAlarmLog() As String
            Get
                Return ResourceManager.GetString("WarningClearAlarmLog", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property WarningClearSystemLog() As String
            Get
                Return ResourceManager.GetString("WarningClearSystemLog", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property WarningDelete() As String
            Get
                Return ResourceManager.GetString("WarningDelete", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property WarningDelete2() As String
            Get
                Return ResourceManager.GetString("WarningDelete2", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property WarningDeleteFacilityMap() As String
            Get
                Return ResourceManager.GetString("WarningDeleteFacilityMap", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property WarningDeleteGuardTour() As String
            Get
                Return ResourceManager.GetString("WarningDeleteGuardTour", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property WarningDeleteRule() As String
            Get
                Return ResourceManager.GetString("WarningDeleteRule", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property WarningDeleteServers() As String
            Get
                Return ResourceManager.GetString("WarningDeleteServers", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property WarningDeleteUser() As String
            Get
                Return ResourceManager.GetString("WarningDeleteUser", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property WarningDeleteZones() As String
            Get
                Return ResourceManager.GetString("WarningDeleteZones", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property WarningDINoName() As String
            Get
                Return ResourceManager.GetString("WarningDINoName", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property WarningDINoPort() As String
            Get
                Return ResourceManager.GetString("WarningDINoPort", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property WarningDINoTriggerCondition() As String
            Get
                Return ResourceManager.GetString("WarningDINoTriggerCondition", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property WarningEnableSecurity() As String
            Get
                Return ResourceManager.GetString("WarningEnableSecurity", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property WarningFailoverWithCameras() As String
            Get
                Return ResourceManager.GetString("WarningFailoverWithCameras", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property WarningFileDelete() As String
            Get
                Return ResourceManager.GetString("WarningFileDelete", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property WarningFileExists() As String
            Get
                Return ResourceManager.GetString("WarningFileExists", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property WarningFileExists2() As String
            Get
                Return ResourceManager.GetString("WarningFileExists2", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property WarningLargeFile() As String
            Get
                Return ResourceManager.GetString("WarningLargeFile", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property WarningLayoutGroupDelete() As String
            Get
                Return ResourceManager.GetString("WarningLayoutGroupDelete", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property WarningNoCameras() As String
            Get
                Return ResourceManager.GetString("WarningNoCameras", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property WarningNoCameraSideMD() As String
            Get
                Return ResourceManager.GetString("WarningNoCameraSideMD", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property WarningNoObjectSearchFound() As String
            Get
                Return ResourceManager.GetString("WarningNoObjectSearchFound", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property WarningNoSynchCameras() As String
            Get
                Return ResourceManager.GetString("WarningNoSynchCameras", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property WarningOnlyFourCameras() As String
            Get
                Return ResourceManager.GetString("WarningOnlyFourCameras", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property WarningOnlyOneServer() As String
            Get
                Return ResourceManager.GetString("WarningOnlyOneServer", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property WarningRedundantGroup() As String
            Get
                Return ResourceManager.GetString("WarningRedundantGroup", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property WarningRemoveProfile() As String
            Get
                Return ResourceManager.GetString("WarningRemoveProfile", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property WarningRemoveServer() As String
            Get
                Return ResourceManager.GetString("WarningRemoveServer", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property WarningServiceRestart() As String
            Get
                Return ResourceManager.GetString("WarningServiceRestart", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property WarningSomePermission() As String
            Get
                Return ResourceManager.GetString("WarningSomePermission", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property WarningSortTurnedOn() As String
            Get
                Return ResourceManager.GetString("WarningSortTurnedOn", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property WarningTooManyCameras() As String
            Get
                Return ResourceManager.GetString("WarningTooManyCameras", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property WarningUpdateBeforeChange() As String
            Get
                Return ResourceManager.GetString("WarningUpdateBeforeChange", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Weekday() As String
            Get
                Return ResourceManager.GetString("Weekday", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property Weekend() As String
            Get
                Return ResourceManager.GetString("Weekend", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property WelcomeString() As String
            Get
                Return ResourceManager.GetString("WelcomeString", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ZoomIn() As String
            Get
                Return ResourceManager.GetString("ZoomIn", resourceCulture)
            End Get
        End Property
        
        Public ReadOnly Property ZoomOut() As String
            Get
                Return ResourceManager.GetString("ZoomOut", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
