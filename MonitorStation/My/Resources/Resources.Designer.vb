Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("MonitorStation.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property About() As String
            Get
                Return ResourceManager.GetString("About", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property AccessControl() As String
            Get
                Return ResourceManager.GetString("AccessControl", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ArchiveAudio() As String
            Get
                Return ResourceManager.GetString("ArchiveAudio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ArchiveDecoder() As String
            Get
                Return ResourceManager.GetString("ArchiveDecoder", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ArchiveJoystick() As String
            Get
                Return ResourceManager.GetString("ArchiveJoystick", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ArchivePtz() As String
            Get
                Return ResourceManager.GetString("ArchivePtz", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property arrowDown() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrowDown", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property arrowLeft() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrowLeft", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property arrowRight() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrowRight", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property arrowup() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrowup", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property AxisJoystick_FileName() As String
            Get
                Return ResourceManager.GetString("AxisJoystick_FileName", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Back() As String
            Get
                Return ResourceManager.GetString("Back", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Camera() As String
            Get
                Return ResourceManager.GetString("Camera", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CameraDown() As String
            Get
                Return ResourceManager.GetString("CameraDown", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CameraLoginFailed() As String
            Get
                Return ResourceManager.GetString("CameraLoginFailed", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CameraRestored() As String
            Get
                Return ResourceManager.GetString("CameraRestored", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CameraSearch() As String
            Get
                Return ResourceManager.GetString("CameraSearch", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CameraTour() As String
            Get
                Return ResourceManager.GetString("CameraTour", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ChangesMade() As String
            Get
                Return ResourceManager.GetString("ChangesMade", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CloseShutter() As String
            Get
                Return ResourceManager.GetString("CloseShutter", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Color_Black() As String
            Get
                Return ResourceManager.GetString("Color_Black", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Color_Green() As String
            Get
                Return ResourceManager.GetString("Color_Green", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Color_Red() As String
            Get
                Return ResourceManager.GetString("Color_Red", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Color_White() As String
            Get
                Return ResourceManager.GetString("Color_White", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Color_Yellow() As String
            Get
                Return ResourceManager.GetString("Color_Yellow", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CommandSent() As String
            Get
                Return ResourceManager.GetString("CommandSent", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Connect() As String
            Get
                Return ResourceManager.GetString("Connect", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ConnectionOK() As String
            Get
                Return ResourceManager.GetString("ConnectionOK", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ConnectQuestion() As String
            Get
                Return ResourceManager.GetString("ConnectQuestion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Cycle() As String
            Get
                Return ResourceManager.GetString("Cycle", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Cycle_running() As String
            Get
                Return ResourceManager.GetString("Cycle_running", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Cycle_stopped() As String
            Get
                Return ResourceManager.GetString("Cycle_stopped", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CycleLayout_Custom() As String
            Get
                Return ResourceManager.GetString("CycleLayout_Custom", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CycleLayout_Four() As String
            Get
                Return ResourceManager.GetString("CycleLayout_Four", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CycleLayout_Nine() As String
            Get
                Return ResourceManager.GetString("CycleLayout_Nine", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CycleLayout_Single() As String
            Get
                Return ResourceManager.GetString("CycleLayout_Single", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CycleLayout_Start() As String
            Get
                Return ResourceManager.GetString("CycleLayout_Start", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CycleLayout_Stop() As String
            Get
                Return ResourceManager.GetString("CycleLayout_Stop", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property DefaultRegKey() As String
            Get
                Return ResourceManager.GetString("DefaultRegKey", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property DefaultSql() As String
            Get
                Return ResourceManager.GetString("DefaultSql", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Disconnect() As String
            Get
                Return ResourceManager.GetString("Disconnect", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property DownLeft() As String
            Get
                Return ResourceManager.GetString("DownLeft", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property DownRight() As String
            Get
                Return ResourceManager.GetString("DownRight", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property EmailResultTitle() As String
            Get
                Return ResourceManager.GetString("EmailResultTitle", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property EnterpriseView() As String
            Get
                Return ResourceManager.GetString("EnterpriseView", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Error_InvalidUser() As String
            Get
                Return ResourceManager.GetString("Error_InvalidUser", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorAdministratorCreate() As String
            Get
                Return ResourceManager.GetString("ErrorAdministratorCreate", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorCameraLimit() As String
            Get
                Return ResourceManager.GetString("ErrorCameraLimit", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorDatabaseDown() As String
            Get
                Return ResourceManager.GetString("ErrorDatabaseDown", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorDuplicateName() As String
            Get
                Return ResourceManager.GetString("ErrorDuplicateName", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorGroupPolicyLaunch() As String
            Get
                Return ResourceManager.GetString("ErrorGroupPolicyLaunch", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorInsufficentvideo() As String
            Get
                Return ResourceManager.GetString("ErrorInsufficentvideo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorInvalidDomain() As String
            Get
                Return ResourceManager.GetString("ErrorInvalidDomain", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorLaunchingSupport() As String
            Get
                Return ResourceManager.GetString("ErrorLaunchingSupport", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorLicenseExceeded() As String
            Get
                Return ResourceManager.GetString("ErrorLicenseExceeded", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorLoadFailed() As String
            Get
                Return ResourceManager.GetString("ErrorLoadFailed", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorLoadListFileFailed() As String
            Get
                Return ResourceManager.GetString("ErrorLoadListFileFailed", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorLoginDuplicate1() As String
            Get
                Return ResourceManager.GetString("ErrorLoginDuplicate1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorLoginDuplicate2() As String
            Get
                Return ResourceManager.GetString("ErrorLoginDuplicate2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorLoginDuplicate3() As String
            Get
                Return ResourceManager.GetString("ErrorLoginDuplicate3", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorLoginInvalid() As String
            Get
                Return ResourceManager.GetString("ErrorLoginInvalid", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorLoginServerFailed() As String
            Get
                Return ResourceManager.GetString("ErrorLoginServerFailed", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorNoAxisJoystick() As String
            Get
                Return ResourceManager.GetString("ErrorNoAxisJoystick", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorNoDataPath() As String
            Get
                Return ResourceManager.GetString("ErrorNoDataPath", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorNoDBConnection() As String
            Get
                Return ResourceManager.GetString("ErrorNoDBConnection", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorNoDoor() As String
            Get
                Return ResourceManager.GetString("ErrorNoDoor", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorNoFaciilityMaps() As String
            Get
                Return ResourceManager.GetString("ErrorNoFaciilityMaps", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorNoFacilityMapsSelected() As String
            Get
                Return ResourceManager.GetString("ErrorNoFacilityMapsSelected", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorNoRecordPermissions() As String
            Get
                Return ResourceManager.GetString("ErrorNoRecordPermissions", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorNoValidCredentials() As String
            Get
                Return ResourceManager.GetString("ErrorNoValidCredentials", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorOfficeNotInstalled() As String
            Get
                Return ResourceManager.GetString("ErrorOfficeNotInstalled", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorSavingFile() As String
            Get
                Return ResourceManager.GetString("ErrorSavingFile", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorServerNotConnected() As String
            Get
                Return ResourceManager.GetString("ErrorServerNotConnected", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorXmlNotSet() As String
            Get
                Return ResourceManager.GetString("ErrorXmlNotSet", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ErrorXmlSaveFailed() As String
            Get
                Return ResourceManager.GetString("ErrorXmlSaveFailed", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Events() As String
            Get
                Return ResourceManager.GetString("Events", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ExitConfirmation() As String
            Get
                Return ResourceManager.GetString("ExitConfirmation", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property FacilityMap() As String
            Get
                Return ResourceManager.GetString("FacilityMap", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property FacilityMapSetup_HideCameras() As String
            Get
                Return ResourceManager.GetString("FacilityMapSetup_HideCameras", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property FacilityMapSetup_HideFacilityMap() As String
            Get
                Return ResourceManager.GetString("FacilityMapSetup_HideFacilityMap", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property FacilityMapSetup_HideLayouts() As String
            Get
                Return ResourceManager.GetString("FacilityMapSetup_HideLayouts", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property FacilityMapSetup_HideNames() As String
            Get
                Return ResourceManager.GetString("FacilityMapSetup_HideNames", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property FacilityMapSetup_HideRange() As String
            Get
                Return ResourceManager.GetString("FacilityMapSetup_HideRange", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property FacilityMapSetup_HideZoomBar() As String
            Get
                Return ResourceManager.GetString("FacilityMapSetup_HideZoomBar", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property FacilityMapSetup_ShowCameras() As String
            Get
                Return ResourceManager.GetString("FacilityMapSetup_ShowCameras", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property FacilityMapSetup_ShowFacilityMap() As String
            Get
                Return ResourceManager.GetString("FacilityMapSetup_ShowFacilityMap", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property FacilityMapSetup_ShowLayouts() As String
            Get
                Return ResourceManager.GetString("FacilityMapSetup_ShowLayouts", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property FacilityMapSetup_ShowNames() As String
            Get
                Return ResourceManager.GetString("FacilityMapSetup_ShowNames", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property FacilityMapSetup_ShowRange() As String
            Get
                Return ResourceManager.GetString("FacilityMapSetup_ShowRange", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property FacilityMapSetup_ShowZoomBar() As String
            Get
                Return ResourceManager.GetString("FacilityMapSetup_ShowZoomBar", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property FacilityMapView() As String
            Get
                Return ResourceManager.GetString("FacilityMapView", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property File() As String
            Get
                Return ResourceManager.GetString("File", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property FileFixRequested() As String
            Get
                Return ResourceManager.GetString("FileFixRequested", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property FileOpenDialogOptionsXML() As String
            Get
                Return ResourceManager.GetString("FileOpenDialogOptionsXML", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property FocusFar() As String
            Get
                Return ResourceManager.GetString("FocusFar", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property FocusNear() As String
            Get
                Return ResourceManager.GetString("FocusNear", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ForceRecordAlways() As String
            Get
                Return ResourceManager.GetString("ForceRecordAlways", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property FrontPanel_DisableAudio() As String
            Get
                Return ResourceManager.GetString("FrontPanel_DisableAudio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property FrontPanel_EnableAudio() As String
            Get
                Return ResourceManager.GetString("FrontPanel_EnableAudio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property FrontPanel_EnableDisableAudio() As String
            Get
                Return ResourceManager.GetString("FrontPanel_EnableDisableAudio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property FullScreen() As String
            Get
                Return ResourceManager.GetString("FullScreen", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Group() As String
            Get
                Return ResourceManager.GetString("Group", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GroupPolicyEditor() As String
            Get
                Return ResourceManager.GetString("GroupPolicyEditor", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GroupProperties() As String
            Get
                Return ResourceManager.GetString("GroupProperties", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GroupWasDeleted() As String
            Get
                Return ResourceManager.GetString("GroupWasDeleted", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property HelpLostCamera() As String
            Get
                Return ResourceManager.GetString("HelpLostCamera", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Layout() As String
            Get
                Return ResourceManager.GetString("Layout", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property LayoutChange() As String
            Get
                Return ResourceManager.GetString("LayoutChange", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property LayoutView() As String
            Get
                Return ResourceManager.GetString("LayoutView", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property LiveAudio() As String
            Get
                Return ResourceManager.GetString("LiveAudio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property LiveWindow() As String
            Get
                Return ResourceManager.GetString("LiveWindow", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property lock() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("lock", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property LockPTZ() As String
            Get
                Return ResourceManager.GetString("LockPTZ", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property LockPTZQuestion() As String
            Get
                Return ResourceManager.GetString("LockPTZQuestion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Logo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Logo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Maximize() As String
            Get
                Return ResourceManager.GetString("Maximize", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Minimize() As String
            Get
                Return ResourceManager.GetString("Minimize", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property MonitorStation() As String
            Get
                Return ResourceManager.GetString("MonitorStation", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property MonitorStation_Administrator() As String
            Get
                Return ResourceManager.GetString("MonitorStation_Administrator", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property MonitorStation_ServersConnected() As String
            Get
                Return ResourceManager.GetString("MonitorStation_ServersConnected", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property MotionIndicator() As String
            Get
                Return ResourceManager.GetString("MotionIndicator", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property MoveCameras() As String
            Get
                Return ResourceManager.GetString("MoveCameras", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property OpenShutter() As String
            Get
                Return ResourceManager.GetString("OpenShutter", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property PanLeft() As String
            Get
                Return ResourceManager.GetString("PanLeft", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property PanoramaView() As String
            Get
                Return ResourceManager.GetString("PanoramaView", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property PanRight() As String
            Get
                Return ResourceManager.GetString("PanRight", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property PauseImage() As String
            Get
                Return ResourceManager.GetString("PauseImage", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property PercentChance() As String
            Get
                Return ResourceManager.GetString("PercentChance", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property PrintImage() As String
            Get
                Return ResourceManager.GetString("PrintImage", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Properties() As String
            Get
                Return ResourceManager.GetString("Properties", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property PTZ_Error_No_Camera() As String
            Get
                Return ResourceManager.GetString("PTZ_Error_No_Camera", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property PTZ_Error_No_Server() As String
            Get
                Return ResourceManager.GetString("PTZ_Error_No_Server", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property PTZ_Popout() As String
            Get
                Return ResourceManager.GetString("PTZ_Popout", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property QuadView() As String
            Get
                Return ResourceManager.GetString("QuadView", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property RebootSent() As String
            Get
                Return ResourceManager.GetString("RebootSent", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property RecentHistory() As String
            Get
                Return ResourceManager.GetString("RecentHistory", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property RecordedFiles() As String
            Get
                Return ResourceManager.GetString("RecordedFiles", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Registration_SaveLocal() As String
            Get
                Return ResourceManager.GetString("Registration_SaveLocal", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Registration_SaveLocal2() As String
            Get
                Return ResourceManager.GetString("Registration_SaveLocal2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property RemoteSupportFilename() As String
            Get
                Return ResourceManager.GetString("RemoteSupportFilename", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property SaveImage() As String
            Get
                Return ResourceManager.GetString("SaveImage", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property SaveNow() As String
            Get
                Return ResourceManager.GetString("SaveNow", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property SearchCameras() As String
            Get
                Return ResourceManager.GetString("SearchCameras", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property SearchFailed() As String
            Get
                Return ResourceManager.GetString("SearchFailed", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property SearchFailed2() As String
            Get
                Return ResourceManager.GetString("SearchFailed2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property SearchNodes() As String
            Get
                Return ResourceManager.GetString("SearchNodes", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property SearchServers() As String
            Get
                Return ResourceManager.GetString("SearchServers", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Security_Login() As String
            Get
                Return ResourceManager.GetString("Security_Login", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Security_Options() As String
            Get
                Return ResourceManager.GetString("Security_Options", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Send() As String
            Get
                Return ResourceManager.GetString("Send", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Server() As String
            Get
                Return ResourceManager.GetString("Server", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ServerDisconnected() As String
            Get
                Return ResourceManager.GetString("ServerDisconnected", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property SetupConfiguration() As String
            Get
                Return ResourceManager.GetString("SetupConfiguration", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property SingleSetup_SetupServers() As String
            Get
                Return ResourceManager.GetString("SingleSetup_SetupServers", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Snapshot() As String
            Get
                Return ResourceManager.GetString("Snapshot", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property StartCycle() As String
            Get
                Return ResourceManager.GetString("StartCycle", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property StopCycle() As String
            Get
                Return ResourceManager.GetString("StopCycle", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property SystemEvents() As String
            Get
                Return ResourceManager.GetString("SystemEvents", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ThirtySecond() As String
            Get
                Return ResourceManager.GetString("ThirtySecond", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TiltDown() As String
            Get
                Return ResourceManager.GetString("TiltDown", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TiltUp() As String
            Get
                Return ResourceManager.GetString("TiltUp", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property TitleBorder() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TitleBorder", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TooManyServers() As String
            Get
                Return ResourceManager.GetString("TooManyServers", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Unknown() As String
            Get
                Return ResourceManager.GetString("Unknown", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property UnlockPTZQuestion() As String
            Get
                Return ResourceManager.GetString("UnlockPTZQuestion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Unused() As String
            Get
                Return ResourceManager.GetString("Unused", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property UpdateMaintenance() As String
            Get
                Return ResourceManager.GetString("UpdateMaintenance", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property UpgradeWarning() As String
            Get
                Return ResourceManager.GetString("UpgradeWarning", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property UpLeft() As String
            Get
                Return ResourceManager.GetString("UpLeft", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property UpRight() As String
            Get
                Return ResourceManager.GetString("UpRight", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Users() As String
            Get
                Return ResourceManager.GetString("Users", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property viewer() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("viewer", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Warning_ServerNotConnected() As String
            Get
                Return ResourceManager.GetString("Warning_ServerNotConnected", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property WarningFileExists() As String
            Get
                Return ResourceManager.GetString("WarningFileExists", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property WarningFileExists2() As String
            Get
                Return ResourceManager.GetString("WarningFileExists2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property WarningNoSynchCameras() As String
            Get
                Return ResourceManager.GetString("WarningNoSynchCameras", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property WarningNotAxisCamera() As String
            Get
                Return ResourceManager.GetString("WarningNotAxisCamera", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property WarningNoValidCamera() As String
            Get
                Return ResourceManager.GetString("WarningNoValidCamera", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property WarningOnlyOneServer() As String
            Get
                Return ResourceManager.GetString("WarningOnlyOneServer", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property WarningSomePermission() As String
            Get
                Return ResourceManager.GetString("WarningSomePermission", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property WarningUpgradeNeeded() As String
            Get
                Return ResourceManager.GetString("WarningUpgradeNeeded", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property WavePlayerMessage() As String
            Get
                Return ResourceManager.GetString("WavePlayerMessage", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property WavePlayerText_NoAudio() As String
            Get
                Return ResourceManager.GetString("WavePlayerText_NoAudio", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property WavePlayerText_Playing() As String
            Get
                Return ResourceManager.GetString("WavePlayerText_Playing", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property XmlFileOK() As String
            Get
                Return ResourceManager.GetString("XmlFileOK", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property XmlFileSaved() As String
            Get
                Return ResourceManager.GetString("XmlFileSaved", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ZoomIn() As String
            Get
                Return ResourceManager.GetString("ZoomIn", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ZoomOut() As String
            Get
                Return ResourceManager.GetString("ZoomOut", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TaskManager_Action_InstantReplay_Desc() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_InstantReplay_Desc", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TaskManager_Action_LiveWindow_Desc() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_LiveWindow_Desc", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property TaskManager_Action_SwitchCamera_Desc() As String
            Get
                Return ResourceManager.GetString("TaskManager_Action_SwitchCamera_Desc", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
