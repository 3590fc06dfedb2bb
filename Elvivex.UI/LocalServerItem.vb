Imports Elvivex.LIB

Public Class LocalServerItem
    Public Const LOCAL_SERVER_ITEM As String = "LocalServerItem"
    Private m_lLocalID As Long
    Private m_iPort As Integer
    Private m_iDataPort As Integer
    Private m_strUser As String
    Private m_strPass As String
    Private m_strVersion As String
    Private m_strIPAddr As String
    Private m_strName As String
    Private m_csStatus As ConnectionStatus = ConnectionStatus.NOT_Initialized
    Private m_lUid As Long
    Private m_bNeedUpdate As Boolean = False
    Private m_strUserList As String = String.Empty
    Private m_strLoginMessage As String = String.Empty
    Protected m_bNeedRebuildTree As Boolean = False
    Protected m_bNeedToDeleteTree As Boolean = False
    Protected m_bNeedUpdateCameras As Boolean = False
    Protected m_bNeedToUpdateLayouts As Boolean = False
    Protected m_hlt As HealthMonitorStatus
    Protected m_bNeedUpdateTasks As Boolean = False
    Protected m_bNeedUpdateUserSetup As Boolean = False
    Public Shared GlobalArrayList As ArrayList
    Public Property ClientTasks As List(Of ClientTask)
    Public Property ClientTasksQueue As List(Of ClientTaskQueue)
    Public Property ClientTasksReports As List(Of ClientTaskReport)

    Public Sub New()
        m_lLocalID = VI.GetUniqueLongID()
        m_lUid = VI.GetUniqueLongID()
    End Sub

    Public Property LocalID() As Long
        Get
            Return m_lLocalID
        End Get
        Set(ByVal lValue As Long)
            Dim aryServ As ArrayList = GetLocalServerItems()
            If aryServ IsNot Nothing Then
                For Each lsiLocal As LocalServerItem In aryServ
                    If m_lLocalID = lsiLocal.LocalID Then
                        lsiLocal.Name = m_strName
                        lsiLocal.SetLocalIDWithoutSaving(lValue)
                    End If
                Next
                SaveLocalServerItems(aryServ)
            End If
            m_lLocalID = lValue
        End Set
    End Property

    Public Sub SetLocalIDWithoutSaving(ByVal lID As Long)
        m_lLocalID = lID
    End Sub

    Public Property LoginMessage() As String
        Get
            Return m_strLoginMessage
        End Get
        Set(ByVal value As String)
            m_strLoginMessage = value
        End Set
    End Property
    Public Property UserName() As String
        Get
            Return m_strUser
        End Get
        Set(ByVal Value As String)
            m_strUser = Value
        End Set
    End Property


    Public Property Password() As String
        Get
            Return m_strPass
        End Get
        Set(ByVal strValue As String)
            m_strPass = strValue
        End Set
    End Property
    Public Property Version() As String
        Get
            Return m_strVersion
        End Get
        Set(ByVal strValue As String)
            m_strVersion = strValue
        End Set
    End Property

    Public Property UserList() As String
        Get
            Return m_strUserList
        End Get
        Set(ByVal value As String)
            m_strUserList = value
        End Set
    End Property

    Public Property DataPort() As Integer
        Get
            If m_iDataPort > 0 Then
                Return m_iDataPort
            End If
            If m_Server IsNot Nothing Then
                Return m_Server.DefaultPort
            End If
            Return 0
        End Get
        Set(ByVal iValue As Integer)
            m_iDataPort = iValue
        End Set
    End Property


    Public Property Port() As Integer
        Get
            Return m_iPort
        End Get
        Set(ByVal iValue As Integer)
            m_iPort = iValue
        End Set
    End Property

    Protected m_lstLicenseGroups As List(Of LicensePlateGroupItem) = New List(Of LicensePlateGroupItem)
    Public Property LicenseGroups() As List(Of LicensePlateGroupItem)
        Get
            Return m_lstLicenseGroups
        End Get
        Set(ByVal value As List(Of LicensePlateGroupItem))
            m_lstLicenseGroups = value
        End Set
    End Property

    Public Property IPAddress() As String
        Get
            Return m_strIPAddr
        End Get
        Set(ByVal strValue As String)
            m_strIPAddr = strValue
        End Set
    End Property


    Public Property Name() As String
        Get
            Return m_strName
        End Get
        Set(ByVal Value As String)
            m_strName = Value
        End Set
    End Property
    Public Enum ConnectionStatus
        NOT_Initialized
        NOT_CONNECTED
        CONNECTED
        NOT_ACTIVATED
        LOGIN_ERROR
        LICENSE_VIOLATION
        Paused
        FriendlyRegistered
        Disconnected = NOT_CONNECTED
        ConnectionFailure = NOT_CONNECTED
        eOffline = NOT_CONNECTED
        eConnected = CONNECTED
        GoodConnection = CONNECTED
        InvalidPassword = LOGIN_ERROR
        Denied = LOGIN_ERROR
        eRejected = LOGIN_ERROR
        LicenseExceeded = LICENSE_VIOLATION
        eExceeded = LICENSE_VIOLATION
    End Enum
    Public Property Status() As ConnectionStatus
        Get
            Return m_csStatus
        End Get
        Set(ByVal Value As ConnectionStatus)
            m_csStatus = Value
        End Set
    End Property


    Private m_Server As Server
    Public Property Server() As Server
        Get
            Return m_Server
        End Get
        Set(ByVal value As Server)
            m_Server = value
        End Set
    End Property

    Public ReadOnly Property Key() As String
        Get
            If m_Server Is Nothing Then
                Return ""
            End If
            Return m_Server.UniqueServerID.ToString
        End Get
    End Property

    Public Property UID() As Long
        Get
            Return m_lUid
        End Get
        Set(ByVal value As Long)
            m_lUid = value
        End Set
    End Property

    Protected m_aryLayouts As ArrayList = New ArrayList
    Public Property LayoutArray() As ArrayList
        Get
            Return m_aryLayouts
        End Get
        Set(ByVal value As ArrayList)
            m_aryLayouts = value
        End Set
    End Property

    Protected m_aryFacilityMaps As ArrayList = Nothing
    Public Property FacilityMapArray() As ArrayList
        Get
            If m_aryFacilityMaps Is Nothing Then
                m_aryFacilityMaps = New ArrayList
            End If
            Return m_aryFacilityMaps
        End Get
        Set(ByVal value As ArrayList)
            m_aryFacilityMaps = value
        End Set
    End Property
    Protected m_aryDoors As List(Of DoorItem) = New List(Of DoorItem)
    Public Property DoorItems() As List(Of DoorItem)
        Get
            Return m_aryDoors
        End Get
        Set(ByVal value As List(Of DoorItem))
            m_aryDoors = value
        End Set
    End Property


    Protected m_aryTasks As List(Of VITask) = New List(Of VITask)
    Public Property Tasks() As List(Of VITask)
        Get
            Return m_aryTasks
        End Get
        Set(ByVal value As List(Of VITask))
            If value Is Nothing Then
                Return
            End If
            m_aryTasks = value
        End Set
    End Property

    Protected m_UserInformation As UserSetup = New UserSetup
    Public Property UserSetup() As UserSetup
        Get
            Return m_UserInformation
        End Get
        Set(ByVal value As UserSetup)
            If value Is Nothing Then Return
            m_UserInformation = value
        End Set
    End Property


    Protected m_lstLayoutGroups As List(Of LayoutGroup) = New List(Of LayoutGroup)
    Public Property LayoutGroups() As List(Of LayoutGroup)
        Get
            Return m_lstLayoutGroups
        End Get
        Set(ByVal value As List(Of LayoutGroup))
            m_lstLayoutGroups = value
        End Set
    End Property

    Protected m_lstLiveViews As List(Of LiveView)
    Public Property LiveViews() As List(Of LiveView)
        Get
            Return m_lstLiveViews
        End Get
        Set(ByVal value As List(Of LiveView))
            m_lstLiveViews = value
        End Set
    End Property

    Protected m_lstPTZCycle As List(Of PTZCycleItem) = New List(Of PTZCycleItem)
    Public Property PTZCycles() As List(Of PTZCycleItem)
        Get
            Return m_lstPTZCycle
        End Get
        Set(ByVal value As List(Of PTZCycleItem))
            m_lstPTZCycle = value
        End Set
    End Property
    Protected m_lstPtzPriority As List(Of PTZPriority)
    Public Property PTZPrioritys() As List(Of PTZPriority)
        Get
            Return m_lstPtzPriority
        End Get
        Set(ByVal value As List(Of PTZPriority))
            m_lstPtzPriority = value
        End Set
    End Property

    Private m_RegInfo As RegActInformation = Nothing
    Public Property RegInformation() As RegActInformation
        Get
            Return m_RegInfo
        End Get
        Set(ByVal value As RegActInformation)
            m_RegInfo = value
        End Set
    End Property


    Public Property NeedsUpdate() As Boolean
        Get
            Return (m_bNeedUpdate)
        End Get
        Set(ByVal newValue As Boolean)
            m_bNeedUpdate = newValue
        End Set
    End Property

    Public Property NeedsRebuildTree() As Boolean
        Get
            Return (m_bNeedRebuildTree)
        End Get
        Set(ByVal newValue As Boolean)
            m_bNeedRebuildTree = newValue
        End Set
    End Property


    Public Property NeedsDeleteTreee() As Boolean
        Get
            Return (m_bNeedToDeleteTree)
        End Get
        Set(ByVal newValue As Boolean)
            m_bNeedToDeleteTree = newValue
        End Set
    End Property

    Public Property NeedsUpdateCameras() As Boolean
        Get
            Return (m_bNeedUpdateCameras)
        End Get
        Set(ByVal newValue As Boolean)
            m_bNeedUpdateCameras = newValue
        End Set
    End Property

    ''' <summary>Marks the server for a complete update: its settings and its cameras.</summary>
    Public WriteOnly Property NeedsCompleteUpdate() As Boolean
        Set(ByVal newValue As Boolean)
            m_bNeedUpdate = newValue
            m_bNeedUpdateCameras = newValue
        End Set
    End Property


    Public Property NeedsUpdateTasks() As Boolean
        Get
            Return (m_bNeedUpdateTasks)
        End Get
        Set(ByVal newValue As Boolean)
            m_bNeedUpdateTasks = newValue
        End Set
    End Property


    Public Property NeedsUpdateLayouts() As Boolean
        Get
            Return (m_bNeedToUpdateLayouts)
        End Get
        Set(ByVal newValue As Boolean)
            m_bNeedToUpdateLayouts = newValue
        End Set
    End Property

    Public Property NeedsUpdateUserSetup() As Boolean
        Get
            Return (m_bNeedUpdateUserSetup)
        End Get
        Set(ByVal newValue As Boolean)
            m_bNeedUpdateUserSetup = newValue
        End Set
    End Property


    Public Property HealthStatus() As HealthMonitorStatus
        Get
            Return m_hlt
        End Get
        Set(ByVal Value As HealthMonitorStatus)
            m_hlt = Value
        End Set
    End Property

    Protected m_aco As AccessControlOptions
    Public Property AccessControl() As AccessControlOptions
        Get
            Return m_aco
        End Get
        Set(ByVal value As AccessControlOptions)
            m_aco = value
        End Set
    End Property
    Protected m_hshCameraPresets As Hashtable = New Hashtable
    Public Property PtzPresetsHashtable() As Hashtable
        Get
            Return m_hshCameraPresets
        End Get
        Set(ByVal value As Hashtable)
            m_hshCameraPresets = value
        End Set
    End Property

    Protected m_lstLicenseItems As List(Of LicensePlateItem) = New List(Of LicensePlateItem)
    Public Property LicenseItems() As List(Of LicensePlateItem)
        Get
            Return m_lstLicenseItems
        End Get
        Set(ByVal value As List(Of LicensePlateItem))
            m_lstLicenseItems = value
        End Set
    End Property

    Protected m_lstPlugins As List(Of VIPlugin.PlugInBase) = New List(Of VIPlugin.PlugInBase)
    Public Property ServerPlugins() As List(Of VIPlugin.PlugInBase)
        Get
            Return m_lstPlugins
        End Get
        Set(ByVal value As List(Of VIPlugin.PlugInBase))
            m_lstPlugins = value
        End Set
    End Property
    Public Function checkPreADAuth() As Boolean
        If String.IsNullOrEmpty(m_strUser) Then
            Return False
        End If
        If String.IsNullOrEmpty(m_strVersion) Then
            Return False
        End If
        If Not VI.CheckMinVersion(m_strVersion, 4, 3, 0, 34) Then
            Return False
        End If
        If m_strUser.IndexOf("\") <= 0 Then
            Return False
        End If
        Return True
    End Function
    Public Function DeepCopy() As LocalServerItem
        Dim newLocalServiceItem As LocalServerItem = New LocalServerItem

        With newLocalServiceItem
            .LocalID = LocalID
            .Name = Name
            .Password = Password
            .Port = Port
            .UserName = UserName
            .IPAddress = IPAddress
            .Status = Status
            If (m_Server Is Nothing) Then
                .DataPort = DataPort
            Else
                .DataPort = m_Server.DefaultPort
            End If
        End With
        Return newLocalServiceItem
    End Function
    Public Function GetItemType() As String
        Return LOCAL_SERVER_ITEM
    End Function
    Public Sub LoadItemByID(ByVal iID As Integer)
        Dim aryServers As ArrayList
        Dim bFound As Boolean = False
        Dim currentLocalItem As LocalServerItem
        aryServers = GetLocalServerItems()
        For Each currentLocalItem In aryServers
            If currentLocalItem.LocalID = iID Then
                m_lLocalID = currentLocalItem.LocalID
                m_strUser = currentLocalItem.UserName
                m_strPass = currentLocalItem.Password
                m_strIPAddr = currentLocalItem.IPAddress
                m_iPort = currentLocalItem.Port
                bFound = True
            End If
        Next
        If bFound = False Then
            m_lLocalID = 0
            m_strIPAddr = ""
            m_strName = ""
            m_iPort = 4011
        End If
    End Sub
    Public Sub AutoUpdate()
        Dim aryServers As ArrayList
        aryServers = GetLocalServerItems()
        If m_lLocalID = 0 Then
            m_lLocalID = GetLowestAvailableID()
            aryServers.Add(Me)
        Else
            For Each lsiLocal As LocalServerItem In aryServers
                If lsiLocal.LocalID = m_lLocalID Then
                    lsiLocal.IPAddress = m_strIPAddr
                    lsiLocal.Port = m_iPort
                End If
            Next
        End If
    End Sub
    Public Shared Function GetLocalServerItems() As ArrayList
        Dim strConfig, strRaw As String
        Dim aryConfig() As String
        Dim aryLSI As ArrayList = New ArrayList
        Dim currentServerItem As LocalServerItem
        strRaw = VIConfig.VIGetConfigureValue(LOCAL_SERVER_ITEM)
        If strRaw IsNot Nothing Then
            Try
                strConfig = Crypto.DecryptString(strRaw)
            Catch ex As Exception
                strConfig = strRaw
            End Try
            aryConfig = strConfig.Split(";"c)
            For Each tokenServer As String In aryConfig
                currentServerItem = SetupServerFromString(tokenServer)
                If currentServerItem IsNot Nothing Then
                    aryLSI.Add(currentServerItem)
                End If
            Next
        End If
        Return aryLSI
    End Function

    Private Shared Function SetupServerFromString(ByVal strIn As String) As LocalServerItem
        Dim aryConfig() As String

        aryConfig = strIn.Split(","c)
        If aryConfig.Length = 6 Then
            Dim newItem As LocalServerItem
            newItem = New LocalServerItem
            newItem.SetLocalIDWithoutSaving(CLng(Val(aryConfig(0))))
            newItem.IPAddress = aryConfig(1)
            newItem.Port = CInt(Val(aryConfig(2)))
            newItem.Name = aryConfig(3)
            newItem.UserName = aryConfig(4)
            newItem.Password = Crypto.DecryptString(CStr(aryConfig(5)))
            Return newItem
        Else
            Return Nothing
        End If
    End Function
    Public Shared Sub SaveLocalServerItems(ByRef aryIn As ArrayList)
        Dim lsiLocal As LocalServerItem
        Dim sbl As String = String.Empty
        If aryIn Is Nothing = False Then

            For Each lsiLocal In aryIn
                If sbl.Length > 0 Then
                    sbl = sbl & ";"
                End If

                sbl = sbl & lsiLocal.LocalID & "," & lsiLocal.IPAddress & _
                    "," & lsiLocal.Port & "," & lsiLocal.Name & _
                    "," & lsiLocal.UserName & "," & Crypto.EncryptString(lsiLocal.Password)

            Next
        End If
        VIConfig.VISetConfigureValue(LOCAL_SERVER_ITEM, Crypto.EncryptString(sbl))
    End Sub
    Private Shared Function GetLowestAvailableID() As Integer
        Dim arySIs As ArrayList
        Dim currentItem As LocalServerItem
        Dim bFinished As Boolean
        Dim lId As Integer = 0
        Dim bFound As Boolean
        bFinished = False
        arySIs = GetLocalServerItems()
        While (bFinished = False)
            bFound = False
            lId = lId + 1
            For Each currentItem In arySIs
                If currentItem.LocalID = lId Then
                    bFound = True
                End If
            Next
            If bFound = False Then
                bFinished = True
            End If
        End While
        Return lId
    End Function

    Private Shared Sub RemoveLocalServer(ByVal lLocalServerID As Long)
        Dim aryLS As ArrayList
        aryLS = GetLocalServerItems()
        For Each lsiLocal As LocalServerItem In aryLS
            If lsiLocal.LocalID = lLocalServerID Then
                aryLS.Remove(lsiLocal)
                Return
            End If
        Next
    End Sub
    Public Shared Function GetAryLsiFromNetworkFile(ByVal strFile As String, Optional ByVal bShowMessage As Boolean = True) As ArrayList
        Dim byBck() As Byte
        Dim dtLsi As System.Data.DataSet = Nothing
        Dim aryNew As ArrayList
        Dim obj As Object
        aryNew = New ArrayList
        Try
            byBck = VI.ReadYUV(strFile)
            Dim lsi As LocalServerItem
            obj = VISerialization.DeserializeObject(byBck, 0, byBck.Length)
            If obj.GetType() Is GetType(System.Data.DataSet) Then
                dtLsi = DirectCast(obj, DataSet)
            End If
            If dtLsi Is Nothing Then
                Return aryNew
            End If
            If dtLsi.Tables("LSI") Is Nothing Then
                Return aryNew
            End If
            For Each tokenLSI As DataRow In dtLsi.Tables("LSI").Rows
                lsi = New LocalServerItem
                lsi.LocalID = CLng(tokenLSI("LsiID"))
                lsi.Name = CStr(tokenLSI("ServerName"))
                lsi.IPAddress = CStr(tokenLSI("IPAddress"))
                lsi.Port = CInt(tokenLSI("Port"))
                aryNew.Add(lsi)
            Next
        Catch ex As Exception
            If bShowMessage Then
                MessageBox.Show(My.Resources.ErrorNetworkFile, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Try

        Return aryNew
    End Function
    Public Shared Function GetLsiFromID(ByRef aryLsi As ArrayList, ByVal iServerID As Integer) As LocalServerItem
        Dim lsiFound As LocalServerItem = Nothing
        For Each lsiLocal As LocalServerItem In aryLsi
            If lsiLocal.Server IsNot Nothing Then
                If lsiLocal.Server.ServerID = iServerID Then
                    lsiFound = lsiLocal
                End If
            End If
        Next
        Return lsiFound
    End Function

    Public Sub InitializeLayouts()
        LayoutArray.Clear()
        Dim dsLayouts As DataSet
        Dim lcLayout As LayoutClass
        Dim drLayout As DataRow
        dsLayouts = CommandChannelCommands.GetServerLayouts(Me)
        If dsLayouts IsNot Nothing AndAlso dsLayouts.Tables(0) IsNot Nothing Then
            For Each drLayout In dsLayouts.Tables(0).Rows
                lcLayout = New LayoutClass
                LayoutClass.assignValue(lcLayout, drLayout)
                LayoutArray.Add(lcLayout)
            Next
        End If
    End Sub

    Public Sub CheckStatus()
        Dim hltStatus As HealthMonitorStatus
        hltStatus = CommandChannelCommands.GetServerStatus(Me)
        If hltStatus Is Nothing Then
            ' A refused login keeps its error until the server answers again.
            If m_csStatus = ConnectionStatus.NOT_CONNECTED OrElse m_csStatus = ConnectionStatus.LOGIN_ERROR Then
                Return
            End If
            m_csStatus = ConnectionStatus.NOT_CONNECTED
            Return
        End If
        m_hlt = hltStatus
        If m_Server Is Nothing Then
            m_bNeedUpdate = True
            m_bNeedUpdateCameras = True
            m_Server = CommandChannelCommands.GetServerClass(Me)
        End If
        If m_Server Is Nothing Then
            m_csStatus = ConnectionStatus.NOT_CONNECTED
        ElseIf m_csStatus <> ConnectionStatus.CONNECTED Then
            m_csStatus = ConnectionStatus.CONNECTED
            m_bNeedRebuildTree = True
            InitializeLayouts()
            m_aryDoors = CommandChannelCommands.GetAllDoorItems(Me)
            m_aco = CommandChannelCommands.GetAccessControlInfo(Me)
            m_aryFacilityMaps = CommandChannelCommands.GetAllFacilityMaps(Me)
            m_lstLayoutGroups = CommandChannelCommands.GetLayoutGroups(Me)
            m_RegInfo = CommandChannelCommands.GetServerRegistrationInformation(Me)
            If m_RegInfo IsNot Nothing AndAlso m_RegInfo.Status = RegActInformation.RegistrationStatus.NOT_ACTIVATED Then
                m_csStatus = ConnectionStatus.NOT_ACTIVATED
            End If
        End If
    End Sub


End Class

Public Class LocalUtil
    Public Shared Function GetCameraFromID(iCameraID As Integer, aryLsi As ArrayList) As Elvivex.LIB.Camera
        Dim camFound As Elvivex.LIB.Camera = Nothing
        For Each lsiLocal As LocalServerItem In aryLsi
            If lsiLocal.Server IsNot Nothing Then
                For Each tokenCam As Elvivex.LIB.Camera In lsiLocal.Server.Cameras
                    If tokenCam.CameraID = iCameraID Then
                        camFound = tokenCam
                        Return camFound
                    End If
                Next
            End If
        Next
        Return camFound
    End Function

    Public Shared Function GetLSIFromServerID(ByVal iServerID As Integer, ByVal aryLsi As ArrayList) As LocalServerItem
        Dim lsiFound As LocalServerItem = Nothing
        For Each lsiLocal As LocalServerItem In aryLsi
            If lsiLocal.Server IsNot Nothing Then
                If lsiLocal.Server.ServerID = iServerID Then
                    lsiFound = lsiLocal
                    Return lsiFound
                End If
            End If
        Next
        Return lsiFound
    End Function

    Public Shared Function GetLSIFromCameraID(iCameraID As Integer, aryLsi As ArrayList) As LocalServerItem
        Dim lsiFound As LocalServerItem = Nothing
        For Each lsiLocal As LocalServerItem In aryLsi
            If lsiLocal.Server IsNot Nothing Then
                For Each tokenCam As Elvivex.LIB.Camera In lsiLocal.Server.Cameras
                    If tokenCam.CameraID = iCameraID Then
                        lsiFound = lsiLocal
                        Return lsiFound
                    End If
                Next
            End If
        Next
        Return lsiFound
    End Function


End Class
Public Class ServerConnectionInfo
    Private m_strUser As String
    Private m_strPass As String
    Private m_lUid As Long
    Private m_strIPAddr As String
    Private m_iDataPort As Integer
    Private m_iPort As Integer
    Public Sub New()

    End Sub

    Public Property UserName() As String
        Get
            If m_strUser Is Nothing Then
                Return String.Empty
            End If
            Return m_strUser
        End Get
        Set(ByVal Value As String)
            m_strUser = Value
        End Set
    End Property
    Public Property Password() As String
        Get
            If m_strPass Is Nothing Then
                Return String.Empty
            End If

            Return m_strPass
        End Get
        Set(ByVal strValue As String)
            m_strPass = strValue
        End Set
    End Property

    Public Property UID() As Long
        Get
            Return m_lUid
        End Get
        Set(ByVal value As Long)
            m_lUid = value
        End Set
    End Property

    Public Property IPAddress() As String
        Get
            If m_strIPAddr Is Nothing Then
                Return Nothing
            End If
            Return m_strIPAddr
        End Get
        Set(ByVal strValue As String)
            m_strIPAddr = strValue
        End Set
    End Property

    Public Property DataPort() As Integer
        Get
            If m_iDataPort > 0 Then
                Return m_iDataPort
            End If
            Return 0
        End Get
        Set(ByVal iValue As Integer)
            m_iDataPort = iValue
        End Set
    End Property
    Public Property Port() As Integer
        Get
            Return m_iPort
        End Get
        Set(ByVal iValue As Integer)
            m_iPort = iValue
        End Set
    End Property
End Class

Public Class TaskManagerItem
    Implements LocalItemInterface

    Public Const LOCAL_TASKMANAGER_ITEM As String = "LocalTaskManagerItem"
    Public Sub New()

    End Sub

    Public Sub AutoUpdate() Implements LocalItemInterface.AutoUpdate

    End Sub

    Public Function GetItemType() As String Implements LocalItemInterface.GetItemType
        Return LOCAL_TASKMANAGER_ITEM
    End Function

    Public Sub LoadItemByID(iId As Integer) Implements LocalItemInterface.LoadItemById

    End Sub
End Class

Public Class UserItem
    Implements LocalItemInterface
    Public Const USER_ITEM As String = "LocalUserItem"
    Public Sub New()

    End Sub

    Public Sub AutoUpdate() Implements LocalItemInterface.AutoUpdate

    End Sub

    Public Function GetItemType() As String Implements LocalItemInterface.GetItemType
        Return USER_ITEM
    End Function

    Public Sub LoadItemByID(iId As Integer) Implements LocalItemInterface.LoadItemById

    End Sub
End Class
