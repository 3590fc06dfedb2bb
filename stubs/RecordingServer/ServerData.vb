' What the recording server stand-in knows: read from its data file and changed by the Set, Update
' and Delete commands while it runs (nothing is written back). Each element of the data file names
' an Elvivex.LIB class and its attributes set that class's members; a child element sets the member
' of its name (a list member takes the child's own elements) or, failing that, is handed to the
' parent's Add<name> (so a Camera inside the Server goes to Server.AddCamera). A ContactInformation
' goes to its camera (CameraID) or to the server; a WSRegistration.Customer is the customer of the
' server's registration. <User>, <Config>, <RecordedFile> and <Table>
' (rows of a log or report that the client reads as a DataSet; the VideoLog table holds the access
' entries and other logged events of the video log, motion comes from the pictures) are the
' stand-in's own.
Imports System.Globalization
Imports System.Reflection
Imports Elvivex.LIB
Imports Elvivex.LIB.VITypes

Public Class ServerData

    Public Const LoginError As String = "Login Error"

    ''' <summary>Bytes that go back as they are, not serialized.</summary>
    Public Class RawReply
        Public Bytes As Byte()
        Public Sub New(ByVal b As Byte())
            Bytes = b
        End Sub
    End Class

    ''' <summary>A list the client reads and changes: its class, its ID member and its reply form.</summary>
    Private Class Kind
        Public TypeName As String
        Public IdMember As String
        Public AsArrayList As Boolean
        Public AsDataSet As Boolean
        Public Items As New List(Of Object)
    End Class

    Private Class User
        Public Name As String
        Public Password As String
        Public Groups As String
        Public UID As Long
    End Class

    Private ReadOnly m_Lock As New Object
    Private ReadOnly m_Lib As [Assembly] = GetType(VISerialization).Assembly
    Private ReadOnly m_Kinds As New Dictionary(Of String, Kind)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly m_Users As New List(Of User)
    Private ReadOnly m_Config As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly m_Tables As New Dictionary(Of String, DataTable)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly m_Unassigned As New Cameras
    Private m_Server As Server
    Private m_UserSetup As UserSetup
    Private m_AccessControl As AccessControlOptions
    Private ReadOnly m_ForcedSince As New Dictionary(Of Integer, DateTime)
    Private m_iLastEventID As Integer
    ' The server's registration: the customer details of the data file, no serial number, not
    ' activated.
    Private ReadOnly m_Registration As New RegActInformation

    Public ReadOnly RecordedFiles As New List(Of VideoPicture.RecordedFile)

    ' The lists the client reads and changes: class, ID member and, unless the reply is a
    ' List(Of class), ArrayList or DataSet. "-" names no ID member: a guard tour report has none of
    ' its own, so each one saved is kept.
    Private Shared ReadOnly KindTable As String() = {
        "DoorItem DoorID", "LayoutClass LayoutID DataSet", "LayoutGroup LayoutGroupID", "FaciltyMap FacilityMapID ArrayList",
        "ClientTask ClientTaskID", "ClientTaskQueue QueueID", "ClientTaskReport -", "VIPlugin.PlugInBase PlugInID",
        "PTZCycleItem CameraID ArrayList", "LicensePlateGroupItem PlateGroupID ArrayList", "LicensePlateItem LicenseID ArrayList",
        "ServerEventItem EventID", "VITask TaskID", "LiveView LiveViewID", "VideoWallItem Name", "PTZPriority CameraID",
        "NetworkDecoder DecoderID", "LocationServerItem LocationID", "ServerConnectionInformation ServerName"}

    Public Sub New()
        For Each strLine As String In KindTable
            Dim k As String() = strLine.Split(" "c)
            m_Kinds(k(0)) = New Kind With {.TypeName = k(0), .IdMember = k(1), .AsArrayList = k.Length > 2 AndAlso k(2) = "ArrayList", .AsDataSet = k.Length > 2 AndAlso k(2) = "DataSet"}
        Next
    End Sub

#Region "Data file"

    Public Shared Function Load(ByVal strFile As String) As ServerData
        Dim data As New ServerData
        For Each el As XElement In XDocument.Load(strFile).Root.Elements()
            Try
                Select Case el.Name.LocalName
                    Case "User"
                        data.m_Users.Add(New User With {.Name = el.@Name, .Password = el.@Password, .Groups = If(el.@Groups, String.Empty)})
                    Case "Config"
                        data.m_Config(el.@Name) = el.@Value
                    Case "RecordedFile"
                        data.RecordedFiles.Add(New VideoPicture.RecordedFile(CInt(el.@CameraID), DateTime.Parse(el.@Start, CultureInfo.InvariantCulture), CInt(el.@Seconds)))
                    Case "Table"
                        data.m_Tables(el.@Name) = LoadTable(el)
                    Case "Server"
                        data.m_Server = CType(data.Build(el), Server)
                    Case "UserSetup"
                        data.m_UserSetup = CType(data.Build(el), UserSetup)
                    Case "AccessControlOptions"
                        data.m_AccessControl = CType(data.Build(el), AccessControlOptions)
                    Case "ContactInformation"
                        data.SetContact(CType(data.Build(el), ContactInformation))
                    Case "WSRegistration.Customer"
                        data.m_Registration.Customer = CType(data.Build(el), WSRegistration.Customer)
                    Case Else
                        Dim item As Object = data.Build(el)
                        If TypeOf item Is FaciltyMap AndAlso CType(item, FaciltyMap).MapImage Is Nothing Then CType(item, FaciltyMap).MapImage = VideoPicture.MapPicture(CType(item, FaciltyMap).Name)
                        data.m_Kinds(el.Name.LocalName).Items.Add(item)
                End Select
            Catch ex As InvalidDataException
                Console.WriteLine("Skipped <" & el.Name.LocalName & ">: " & ex.Message)
            End Try
        Next
        If data.m_UserSetup Is Nothing Then data.m_UserSetup = data.UsersSetup()
        ' The service starts now: its start goes into the start/stop history.
        data.LogRow("StartStopHistory", "Component", "Initialization")
        Return data
    End Function

    ''' <summary>
    ''' The users' setup made from the User elements: each user, an administrator when one of its
    ''' groups is Administrators, and each group named.
    ''' </summary>
    Private Function UsersSetup() As UserSetup
        Dim us As New UserSetup
        For Each u As User In m_Users
            Dim groups As String() = u.Groups.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
            us.Users.Add(New Setup_User With {.UserID = us.Users.Count + 1, .UserName = u.Name, .Password = u.Password,
                                              .IsAdministrator = Array.Exists(groups, Function(g) g.Trim().Equals("Administrators", StringComparison.OrdinalIgnoreCase))})
            For Each g As String In groups
                If Not us.Groups.Exists(Function(x) x.GroupName = g.Trim()) Then us.Groups.Add(New Setup_Group With {.GroupID = us.Groups.Count + 1, .GroupName = g.Trim()})
            Next
        Next
        Return us
    End Function

    Private Shared Function LoadTable(ByVal el As XElement) As DataTable
        Dim dt As New DataTable(el.@Name)
        For Each row As XElement In el.Elements("Row")
            Dim dr As DataRow = dt.NewRow()
            For Each a As XAttribute In row.Attributes()
                If Not dt.Columns.Contains(a.Name.LocalName) Then dt.Columns.Add(a.Name.LocalName, GetType(String))
                dr(a.Name.LocalName) = a.Value
            Next
            dt.Rows.Add(dr)
        Next
        Return dt
    End Function

    Private Function LibType(ByVal strName As String) As Type
        Dim t As Type = m_Lib.GetType("Elvivex.LIB." & strName)
        If t Is Nothing AndAlso strName.Contains(".") Then t = m_Lib.GetType("Elvivex.LIB." & strName.Replace(".", "+"))
        If t Is Nothing Then Throw New InvalidDataException("Elvivex.LIB has no class " & strName)
        Return t
    End Function

    Private Function Build(ByVal el As XElement) As Object
        Dim o As Object = Activator.CreateInstance(LibType(el.Name.LocalName))
        For Each a As XAttribute In el.Attributes()
            SetMember(o, a.Name.LocalName, a.Value)
        Next
        For Each child As XElement In el.Elements()
            Dim m As MemberInfo = FindMember(o.GetType(), child.Name.LocalName)
            If m IsNot Nothing AndAlso GetType(IList).IsAssignableFrom(MemberType(m)) Then
                If GetMember(o, m.Name) Is Nothing Then SetMember(o, m.Name, Activator.CreateInstance(MemberType(m)))
                For Each item As XElement In child.Elements()
                    CType(GetMember(o, m.Name), IList).Add(Build(item))
                Next
            ElseIf m IsNot Nothing Then
                SetMember(o, child.Name.LocalName, Build(child))
            Else
                Dim value As Object = Build(child)
                CallByName(o, "Add" & child.Name.LocalName, CallType.Method, value)
            End If
        Next
        Return o
    End Function

    Private Shared Function FindMember(ByVal t As Type, ByVal strName As String) As MemberInfo
        For Each m As MemberInfo In t.GetMember(strName, MemberTypes.Field Or MemberTypes.Property, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
            Return m
        Next
        Return Nothing
    End Function

    Private Shared Function MemberType(ByVal m As MemberInfo) As Type
        Return If(TypeOf m Is FieldInfo, CType(m, FieldInfo).FieldType, CType(m, PropertyInfo).PropertyType)
    End Function

    Private Shared Function GetMember(ByVal o As Object, ByVal strName As String) As Object
        Dim m As MemberInfo = FindMember(o.GetType(), strName)
        If m Is Nothing Then Return Nothing
        Return If(TypeOf m Is FieldInfo, CType(m, FieldInfo).GetValue(o), CType(m, PropertyInfo).GetValue(o, Nothing))
    End Function

    ''' <summary>
    ''' Sets the member, turning text into the member's type. A member the class lacks is skipped.
    ''' </summary>
    Private Shared Sub SetMember(ByVal o As Object, ByVal strName As String, ByVal value As Object)
        Dim m As MemberInfo = FindMember(o.GetType(), strName)
        If m Is Nothing Then Exit Sub
        Dim t As Type = MemberType(m)
        If TypeOf value Is String AndAlso t IsNot GetType(String) Then
            If t.IsEnum Then
                value = [Enum].Parse(t, CStr(value), True)
            ElseIf t Is GetType(DateTime) Then
                value = DateTime.Parse(CStr(value), CultureInfo.InvariantCulture)
            Else
                value = Convert.ChangeType(value, t, CultureInfo.InvariantCulture)
            End If
        End If
        If TypeOf m Is FieldInfo Then
            CType(m, FieldInfo).SetValue(o, value)
        ElseIf CType(m, PropertyInfo).CanWrite Then
            CType(m, PropertyInfo).SetValue(o, value, Nothing)
        End If
    End Sub

#End Region

#Region "Lists"

    Private Function IdOf(ByVal k As Kind, ByVal o As Object) As String
        Return CStr(If(GetMember(o, k.IdMember), String.Empty))
    End Function

    ''' <summary>
    ''' The kind's items in the container the client reads: List(Of T), ArrayList or a DataSet
    ''' whose one table has a column for each member of plain type.
    ''' </summary>
    Private Function ListReply(ByVal strKind As String, Optional ByVal match As Predicate(Of Object) = Nothing) As Object
        Dim k As Kind = m_Kinds(strKind)
        Dim t As Type = LibType(k.TypeName)
        Dim items As List(Of Object) = If(match Is Nothing, k.Items, k.Items.FindAll(match))
        If k.AsArrayList Then Return New ArrayList(items)
        If k.AsDataSet Then
            Dim dt As New DataTable(k.TypeName)
            Dim members As New List(Of MemberInfo)
            For Each m As MemberInfo In t.GetMembers(BindingFlags.Public Or BindingFlags.Instance)
                If (TypeOf m Is FieldInfo OrElse (TypeOf m Is PropertyInfo AndAlso CType(m, PropertyInfo).GetIndexParameters().Length = 0)) AndAlso
                        (MemberType(m).IsPrimitive OrElse MemberType(m).IsEnum OrElse MemberType(m) Is GetType(String) OrElse MemberType(m) Is GetType(DateTime)) Then
                    members.Add(m)
                    dt.Columns.Add(m.Name, If(MemberType(m).IsEnum, GetType(Integer), MemberType(m)))
                End If
            Next
            For Each o As Object In items
                Dim dr As DataRow = dt.NewRow()
                For Each m As MemberInfo In members
                    Dim v As Object = GetMember(o, m.Name)
                    dr(m.Name) = If(v Is Nothing, DBNull.Value, If(MemberType(m).IsEnum, CInt(v), v))
                Next
                dt.Rows.Add(dr)
            Next
            Dim ds As New DataSet
            ds.Tables.Add(dt)
            Return ds
        End If
        Dim lst As IList = CType(Activator.CreateInstance(GetType(List(Of )).MakeGenericType(t)), IList)
        For Each o As Object In items
            lst.Add(o)
        Next
        Return lst
    End Function

    ''' <summary>
    ''' Replaces the item with the same ID or adds it; an item with no ID yet gets the next free
    ''' one. Returns the ID.
    ''' </summary>
    Private Function SaveItem(ByVal strKind As String, ByVal o As Object) As Object
        Dim k As Kind = m_Kinds(strKind)
        If FindMember(o.GetType(), k.IdMember) Is Nothing Then
            k.Items.Add(o)
            Return Nothing
        End If
        Dim id As Object = GetMember(o, k.IdMember)
        If TypeOf id Is Integer AndAlso CInt(id) <= 0 Then
            Dim iMax As Integer = 0
            For Each item As Object In k.Items
                iMax = Math.Max(iMax, CInt(GetMember(item, k.IdMember)))
            Next
            id = iMax + 1
            SetMember(o, k.IdMember, id)
        End If
        Dim i As Integer = k.Items.FindIndex(Function(item) IdOf(k, item) = IdOf(k, o))
        If i >= 0 Then k.Items(i) = o Else k.Items.Add(o)
        Return id
    End Function

    Private Sub RemoveItem(ByVal strKind As String, ByVal id As Object)
        Dim k As Kind = m_Kinds(strKind)
        If String.IsNullOrEmpty(CStr(id)) Then Exit Sub
        k.Items.RemoveAll(Function(item) IdOf(k, item) = CStr(id))
    End Sub

    Private Sub ReplaceAll(ByVal strKind As String, ByVal items As IEnumerable)
        m_Kinds(strKind).Items.Clear()
        If items Is Nothing Then Exit Sub
        For Each o As Object In items
            m_Kinds(strKind).Items.Add(o)
        Next
    End Sub

#End Region

#Region "Requests"

    Public Function CheckLogin(ByVal strUser As String, ByVal strPassword As String) As Boolean
        Return m_Users.Exists(Function(u) String.Equals(u.Name, strUser, StringComparison.OrdinalIgnoreCase) AndAlso u.Password = strPassword)
    End Function

    ''' <summary>
    ''' True when the event is for the user: a camera sent to users (iData1 1) or groups (2) and a
    ''' layout sent to users (iData3 0) are for the users named in strData1 (joined by ", ") and
    ''' the members of the groups named; every other event is for everyone.
    ''' </summary>
    Public Function Reaches(ByVal sei As Object, ByVal strUser As String) As Boolean
        Dim e As ServerEventItem = TryCast(sei, ServerEventItem)
        If e Is Nothing Then Return True
        Dim names As String() = If(e.strData1, String.Empty).Split(New String() {", "}, StringSplitOptions.RemoveEmptyEntries)
        Dim u As User = m_Users.Find(Function(x) String.Equals(x.Name, strUser, StringComparison.OrdinalIgnoreCase))
        Dim named As Func(Of String, Boolean) = Function(n) names.Contains(n.Trim(), StringComparer.OrdinalIgnoreCase)
        If e.GetEvent = ServerEventItem.EventType.USERS_CAMERA AndAlso e.iData1 = 2 Then Return u IsNot Nothing AndAlso u.Groups.Split(","c).Any(named)
        If (e.GetEvent = ServerEventItem.EventType.USERS_CAMERA AndAlso e.iData1 = 1) OrElse (e.GetEvent = ServerEventItem.EventType.USERS_LAYOUT AndAlso e.iData3 = 0) Then Return named(strUser)
        Return True
    End Function

    ''' <summary>
    ''' Gives the event the server's next number, after every event it has sent and every alarm
    ''' it keeps, as the server numbers each event it sends.
    ''' </summary>
    Public Sub NumberEvent(ByVal sei As Object)
        Dim e As ServerEventItem = TryCast(sei, ServerEventItem)
        If e Is Nothing Then Exit Sub
        SyncLock m_Lock
            For Each item As ServerEventItem In m_Kinds("ServerEventItem").Items
                m_iLastEventID = Math.Max(m_iLastEventID, item.EventID)
            Next
            m_iLastEventID += 1
            e.EventID = m_iLastEventID
        End SyncLock
    End Sub

    Public ReadOnly Property Cameras() As Cameras
        Get
            Return m_Server.Cameras
        End Get
    End Property

    ''' <summary>
    ''' The reply to one request of a user who logged in: the object to serialize, a RawReply, or
    ''' Nothing when the command sends nothing back.
    ''' </summary>
    Public Function Answer(ByVal req As ClientRequestHeader) As Object
        Dim cmd As CommonCMDHeader = TryCast(req.Payload, CommonCMDHeader)
        SyncLock m_Lock
            Select Case req.CommandCode
                Case CommandCodes.Server_Registered
                    Return Login(req)
                Case CommandCodes.Server_GetVersion
                    Return m_Server.Version
                Case CommandCodes.Server_GetQuickConnectionTest
                    Return "OK"
                Case CommandCodes.Server_GetStatus
                    Return Status()
                Case CommandCodes.Server_SetSettings
                    ' The cameras change through the camera commands: the settings keep those here.
                    CType(req.Payload, Server).Cameras = m_Server.Cameras
                    m_Server = CType(req.Payload, Server)
                Case CommandCodes.Registration_Get
                    Return m_Registration
                Case CommandCodes.Registration_Set, CommandCodes.SerialNumber_Get
                    ' Registration, activation and licences are refused: nothing comes back.
                    Return Nothing

                Case CommandCodes.Camera_Add
                    Dim cam As Camera = CType(req.Payload, Camera)
                    Dim iMax As Integer = 0
                    For Each c As Camera In m_Server.Cameras
                        iMax = Math.Max(iMax, c.CameraID)
                    Next
                    cam.CameraID = iMax + 1
                    cam.ServerID = m_Server.ServerID
                    m_Server.AddCamera(cam)
                    Return cam
                Case CommandCodes.Camera_SettingsUpdate
                    m_Server.AddCamera(CType(req.Payload, Camera))
                Case CommandCodes.Camera_Delete, CommandCodes.Camera_RemoveFromServer
                    For Each id As Object In CType(req.Payload, IEnumerable)
                        Dim cam As Camera = m_Server.Cameras.GetCameraID(CInt(id))
                        m_Server.Cameras.Remove(CInt(id))
                        If cam IsNot Nothing AndAlso req.CommandCode = CommandCodes.Camera_RemoveFromServer Then
                            cam.ServerID = 0
                            m_Unassigned.Add(cam)
                        End If
                    Next
                Case CommandCodes.Camera_GetListOfUnassigned
                    Return m_Unassigned
                Case CommandCodes.Camera_GetSetting
                    Return m_Server.Cameras.GetCameraID(cmd.IntParameter1)
                Case CommandCodes.Camera_TypeList
                    Dim col As New Collection
                    For Each cam As Camera In m_Server.Cameras
                        If cam.IPCType IsNot Nothing Then col.Add(cam.IPCType)
                    Next
                    Return col
                Case CommandCodes.Camera_GetLiveSnapshot
                    Dim cam As Camera = m_Server.Cameras.GetCameraID(cmd.IntParameter1)
                    If cam Is Nothing Then Return Nothing
                    Return VideoPicture.Jpeg(cam.CameraName, DateTime.Now)
                Case CommandCodes.Media_GetLast30SecondFile
                    Return Last30SecondFile(cmd.IntParameter1)

                Case CommandCodes.Layout_GetServerLayouts
                    Return ListReply("LayoutClass")
                Case CommandCodes.Layout_SetServerLayout
                    Return SaveItem("LayoutClass", req.Payload)
                Case CommandCodes.Layout_DeleteServerLayout
                    RemoveItem("LayoutClass", req.Payload)
                Case CommandCodes.Layout_GetPopulatedLayoutGroups
                    Return ListReply("LayoutGroup")
                Case CommandCodes.LayoutGroup_Update
                    SaveItem("LayoutGroup", req.Payload)
                Case CommandCodes.LayoutGroup_Delete
                    RemoveItem("LayoutGroup", req.Payload)

                Case CommandCodes.DoorItem_GetAll, CommandCodes.DoorItem_GetAvailableDoors, CommandCodes.DoorItem_Import
                    Return ListReply("DoorItem")
                Case CommandCodes.DoorItem_Update
                    SaveItem("DoorItem", req.Payload)
                Case CommandCodes.DoorItem_UpdateList
                    ReplaceAll("DoorItem", CType(req.Payload, IEnumerable))
                Case CommandCodes.DoorItem_Delete
                    RemoveItem("DoorItem", IdOf(m_Kinds("DoorItem"), req.Payload))
                    Return ListReply("DoorItem")
                Case CommandCodes.DoorItem_DeleteAll
                    ReplaceAll("DoorItem", Nothing)
                    Return ListReply("DoorItem")
                Case CommandCodes.AccessControlOptions_Get
                    Return m_AccessControl
                Case CommandCodes.AccessControlOptions_Set
                    m_AccessControl = CType(req.Payload, AccessControlOptions)
                Case CommandCodes.Lock_SetDoorState
                    SetDoorState(cmd)
                Case CommandCodes.AccessControl_IsDoorPresent
                    Return m_AccessControl IsNot Nothing AndAlso m_AccessControl.Enabled AndAlso m_Kinds("DoorItem").Items.Count > 0
                Case CommandCodes.AccessControl_IsPhotoPresent
                    ' The access control system here keeps no photos.
                    Return False
                Case CommandCodes.AccessControl_TestConnection
                    If m_AccessControl Is Nothing OrElse Not m_AccessControl.Enabled Then Return "Access control is off on this server."
                    Return "Access control answers with " & m_Kinds("DoorItem").Items.Count & " door(s)."

                Case CommandCodes.FacilityMaps_GetAll
                    Return ListReply("FaciltyMap")
                Case CommandCodes.FacilityMap_GetMap
                    Return m_Kinds("FaciltyMap").Items.Find(Function(o) IdOf(m_Kinds("FaciltyMap"), o) = CStr(cmd.IntParameter1))
                Case CommandCodes.FacilityMap_SetMap
                    SaveItem("FaciltyMap", req.Payload)
                Case CommandCodes.FacilityMap_Delete
                    RemoveItem("FaciltyMap", req.Payload)

                Case CommandCodes.UserSetup_Get
                    Return m_UserSetup
                Case CommandCodes.UserSetup_Update
                    m_UserSetup = CType(req.Payload, UserSetup)
                Case CommandCodes.Users_GetLists
                    Return String.Join(",", m_Users.ConvertAll(Function(u) u.Name))
                Case CommandCodes.User_GetGroups
                    Return m_Users.Find(Function(u) String.Equals(u.Name, req.UserName, StringComparison.OrdinalIgnoreCase)).Groups
                Case CommandCodes.Users_GetOnlineUsers
                    Return m_Users.FindAll(Function(u) u.UID <> 0).ConvertAll(Function(u) u.Name)

                Case CommandCodes.ClientTasks_Get
                    Return ListReply("ClientTask")
                Case CommandCodes.ClientTasks_Update
                    SaveItem("ClientTask", req.Payload)
                Case CommandCodes.ClientTasks_Delete
                    RemoveItem("ClientTask", req.Payload)
                Case CommandCodes.ClientTasksQueue_GetByUser
                    Return ListReply("ClientTaskQueue", Function(o) String.Equals(CType(o, ClientTaskQueue).UserName, CStr(req.Payload), StringComparison.OrdinalIgnoreCase))
                Case CommandCodes.ClientTasksQueue_Update
                    SaveItem("ClientTaskQueue", req.Payload)
                Case CommandCodes.ClientTasksQueue_Delete
                    RemoveItem("ClientTaskQueue", req.Payload)
                Case CommandCodes.ClientTasksReports_Get
                    Return ListReply("ClientTaskReport")
                Case CommandCodes.ClientTasksReports_Update
                    SaveItem("ClientTaskReport", req.Payload)
                Case CommandCodes.ClientTasksReports_Delete
                    RemoveItem("ClientTaskReport", req.Payload)
                Case CommandCodes.ClientTasks_GenerateGuardTourReport
                    Return GuardTourReport(cmd.IntParameter1, cmd.StrParameter1)
                Case CommandCodes.Task_Get
                    Return ListReply("VITask")
                Case CommandCodes.Task_Update
                    SaveItem("VITask", req.Payload)
                Case CommandCodes.Task_Delete
                    RemoveItem("VITask", IdOf(m_Kinds("VITask"), req.Payload))
                Case CommandCodes.Task_ButtonPressed, CommandCodes.Task_ButtonReleased
                    TaskButton(cmd.IntParameter1, req.CommandCode = CommandCodes.Task_ButtonPressed)

                Case CommandCodes.PlugIn_GetListOfAllPlugins
                    Return ListReply("VIPlugin.PlugInBase")
                Case CommandCodes.PlugIn_Add, CommandCodes.Plugin_Update
                    SaveItem("VIPlugin.PlugInBase", req.Payload)
                    Return ListReply("VIPlugin.PlugInBase")
                Case CommandCodes.Plugin_Delete
                    RemoveItem("VIPlugin.PlugInBase", IdOf(m_Kinds("VIPlugin.PlugInBase"), req.Payload))
                    Return ListReply("VIPlugin.PlugInBase")
                Case CommandCodes.PTZCycleItem_Get
                    Return ListReply("PTZCycleItem")

                Case CommandCodes.LPItemGroup_List
                    Return ListReply("LicensePlateGroupItem")
                Case CommandCodes.LPItemGroup_Add
                    SaveItem("LicensePlateGroupItem", req.Payload)
                Case CommandCodes.LPItemGroup_Remove
                    RemoveItem("LicensePlateGroupItem", cmd.IntParameter1)
                Case CommandCodes.LPNItem_List
                    ' Group 0 asks for every plate.
                    Return ListReply("LicensePlateItem", Function(o) cmd.IntParameter1 = 0 OrElse CType(o, LicensePlateItem).LicenseGroups = cmd.IntParameter1)
                Case CommandCodes.LPNItem_Add
                    SaveItem("LicensePlateItem", req.Payload)
                Case CommandCodes.LPNItem_Remove_list
                    For Each strPlate As String In cmd.StrParameter1.Split(","c)
                        m_Kinds("LicensePlateItem").Items.RemoveAll(Function(o) String.Equals(CType(o, LicensePlateItem).LicensePlate, strPlate.Trim(), StringComparison.OrdinalIgnoreCase))
                    Next

                Case CommandCodes.ServerAlarms_GetServerAlarms
                    Return ListReply("ServerEventItem")
                Case CommandCodes.SerevrAlarms_SetServerAlarmState
                    ' An acknowledged alarm leaves the list of open alarms.
                    If cmd.IntParameter2 <> 0 Then RemoveItem("ServerEventItem", cmd.IntParameter1)
                Case CommandCodes.AlarmLog_GetDataSet
                    Return TableReply("AlarmLog")
                Case CommandCodes.AlarmLog_Update, CommandCodes.AlarmLog_SetDescriptionByLogID
                    For Each dr As DataRow In m_Tables("AlarmLog").Select("LogID = '" & cmd.IntParameter1 & "'")
                        dr("Description") = cmd.StrParameter1
                    Next
                Case CommandCodes.AlarmLog_Delete
                    m_Tables("AlarmLog").Rows.Clear()
                Case CommandCodes.SystemLog_Get
                    Return TableReply("SystemLog")
                Case CommandCodes.SystemLog_Clear
                    m_Tables("SystemLog").Rows.Clear()
                Case CommandCodes.ServerStartStopHistory_Get
                    Return TableReply("StartStopHistory")
                Case CommandCodes.ActivityReport_GetInformation, CommandCodes.VideoInfo_GetInformation
                    Dim dtAt As DateTime
                    If cmd.IntParameter1 > 0 AndAlso cmd.StrParameter1 = "" AndAlso DateTime.TryParseExact(cmd.StrParameter2, "M/d/yyyy H:mm:ss", CultureInfo.InvariantCulture, DateTimeStyles.None, dtAt) Then Return VideoAt(cmd.IntParameter1, dtAt)
                    Return VideoLog(cmd)

                Case CommandCodes.GeneralVIConfigValue_Get
                    Dim strValue As String = Nothing
                    m_Config.TryGetValue(CStr(req.Payload), strValue)
                    Return If(strValue, String.Empty)
                Case CommandCodes.GeneralVIConfigValue_Set
                    m_Config(cmd.StrParameter1) = cmd.StrParameter2
                Case CommandCodes.Database_Test
                    Return "This server keeps no database."

                Case CommandCodes.LiveView_GetAll
                    Return ListReply("LiveView")
                Case CommandCodes.LiveView_Set
                    SaveItem("LiveView", req.Payload)
                Case CommandCodes.LiveView_Delete
                    RemoveItem("LiveView", cmd.IntParameter1)
                Case CommandCodes.VideoWall_GetAll
                    Return ListReply("VideoWallItem")
                Case CommandCodes.ptzPriority_GetAll
                    Return ListReply("PTZPriority")
                Case CommandCodes.ptzPriority_Save
                    ReplaceAll("PTZPriority", CType(req.Payload, IEnumerable))
                Case CommandCodes.ptzPriority_Delete
                    RemoveItem("PTZPriority", IdOf(m_Kinds("PTZPriority"), req.Payload))
                Case CommandCodes.NetworkDecoder_GetNetworkDecoders, CommandCodes.NetworkDecoder_GetVideoSources
                    Return ListReply("NetworkDecoder")
                Case CommandCodes.NetworkDecoder_SetNetworkDecoder
                    SaveItem("NetworkDecoder", req.Payload)
                Case CommandCodes.NetworkDecoder_DeleteNetworkDecoder
                    RemoveItem("NetworkDecoder", IdOf(m_Kinds("NetworkDecoder"), req.Payload))
                Case CommandCodes.LocationServerItem_Get
                    Return ListReply("LocationServerItem")
                Case CommandCodes.LocationServerItems_Set
                    ReplaceAll("LocationServerItem", CType(req.Payload, IEnumerable))
                Case CommandCodes.ServerConnection_Get
                    Return ListReply("ServerConnectionInformation")

                Case CommandCodes.VideoFile_GetForDate, CommandCodes.FM_GETVIDEOSESSION
                    Return VideoPicture.FileList(Me, cmd.IntParameter1, New DateTime(CLng(cmd.StrParameter1)), req.CommandCode = CommandCodes.VideoFile_GetForDate)
                Case CommandCodes.VOD_REQUESTFRAMEINDEX
                    Return FrameRange(cmd.StrParameter1, cmd.StrParameter2, cmd.StrParameter3)
                Case CommandCodes.FM_GETVIDEOSESSIONFRAMERATE_Batch
                    Return VideoPicture.FrameRates(Me, cmd.StrParameter1.Split(";"c))
                Case CommandCodes.FM_GETVFILESTREAMINGINFO, CommandCodes.QueryFileMediaInfo, CommandCodes.QueryFileMediaInfoEx
                    Return VideoPicture.FileInfo(Me, cmd.StrParameter1)
                Case CommandCodes.FM_GETVFILESTREAMINGBLOCK, CommandCodes.MediaFileStreaming, CommandCodes.MediaFileStreamingEx
                    Return VideoPicture.FileBlock(Me, cmd.StrParameter1, cmd.IntParameter1, cmd.IntParameter2)
                Case CommandCodes.Video_GetTimeStamp
                    Return RecordedMinutes(cmd.IntParameter1, cmd.StrParameter1)
                Case CommandCodes.LogFile_GetListofFilesAndFolders
                    If cmd.IntParameter1 = 0 Then Return RecordedFilesOfDay(cmd.IntParameter2, cmd.StrParameter1)
                    Return RecordedDays(cmd.IntParameter2)
                Case CommandCodes.GetFile_Type1
                    Return VideoPicture.AviFile(Me, cmd.StrParameter1)
                Case CommandCodes.FileSystem_RenameFile
                    Return RenameFile(cmd.StrParameter1, cmd.StrParameter2)
                Case CommandCodes.VIMedia_FixIndex
                    FixIndex(CType(req.Payload, FixOptions))
                Case CommandCodes.VideoInfo_GetCurrentMotionStatusString
                    Return MotionStatus()
                Case CommandCodes.PTZ_Command
                    Return PtzCommand(cmd)
                Case CommandCodes.ForcedRecordMode_Set
                    ForceRecord(cmd.IntParameter1, cmd.IntParameter2)
                Case CommandCodes.VIServer_RestartService
                    Restart()
                Case CommandCodes.ContactInformtion_Get
                    Return Contact(cmd.IntParameter1, cmd.IntParameter2)
                Case CommandCodes.ContactInformtion_Set
                    SetContact(CType(req.Payload, ContactInformation))
                Case CommandCodes.FileSystem_GetFileStorageSize
                    ' The bytes of the recorded files: of the camera whose folder StrParameter1
                    ' names (IntParameter1 1), else "cameraID-bytes" for each camera.
                    Dim cams As IEnumerable(Of Camera) = m_Server.Cameras.Cast(Of Camera)()
                    If cmd.IntParameter1 = 1 Then Return StoredBytes(cams.FirstOrDefault(Function(c) String.Equals(DataFolder(c), cmd.StrParameter1, StringComparison.OrdinalIgnoreCase)))
                    Return String.Join(",", cams.Select(Function(c) c.CameraID & "-" & StoredBytes(c)))
            End Select
        End SyncLock
        ' Other commands for the cameras (relays, tests) have no camera to reach here and send
        ' nothing back.
        Return Nothing
    End Function

    ''' <summary>
    ''' The Server, with the users' setup for this user, for a user who logged in. Where one login
    ''' per user is the rule, a user already logged in from another client (another UID) gets 100.
    ''' </summary>
    Private Function Login(ByVal req As ClientRequestHeader) As Object
        Dim u As User = m_Users.Find(Function(x) String.Equals(x.Name, req.UserName, StringComparison.OrdinalIgnoreCase))
        If m_Server.OneLoginPerUser AndAlso u.UID <> 0 AndAlso u.UID <> req.UID AndAlso CStr(req.Payload) <> "NOLOGIN" Then Return 100
        u.UID = req.UID
        m_UserSetup.CurrentUserName = u.Name
        m_Server.AllUserData = m_UserSetup
        Return m_Server
    End Function

    ''' <summary>
    ''' The server's health: every camera sends the generated picture. Of the cameras it may have
    ''' (Config MaxCameras, else as many as it has) those it has not are free.
    ''' </summary>
    Private Function Status() As HealthMonitorStatus
        Dim strMax As String = Nothing
        Dim iMax As Integer = m_Server.Cameras.Count
        If m_Config.TryGetValue("MaxCameras", strMax) Then iMax = CInt(strMax)
        Dim hms As New HealthMonitorStatus With {.UniqueServerID = m_Server.UniqueServerID, .Version = m_Server.Version,
                                                 .IPAddress = m_Server.IPAddress, .Port = m_Server.CommandPort,
                                                 .MaxCameras = iMax, .AvialableCameras = Math.Max(0, iMax - m_Server.Cameras.Count)}
        For Each cam As Camera In m_Server.Cameras
            hms.Cameras.Add(New HealthCamera With {.ID = cam.CameraID, .CameraName = cam.CameraName, .FrameWidth = VideoPicture.PictureWidth,
                                                   .FrameHeight = VideoPicture.PictureHeight, .FrameRate = VideoPicture.FramesPerSecond,
                                                   .IsReceivingVideo = True, .LastRecievedTime = DateTime.Now})
        Next
        Return hms
    End Function

    ''' <summary>The camera's folder of recorded files, as the client names it.</summary>
    Private Function DataFolder(ByVal cam As Camera) As String
        If Len(cam.RecordingLocalDataPath) > 0 Then Return cam.RecordingLocalDataPath
        Return m_Server.LocalDataPath & "\" & cam.IPAddress & "-" & cam.CameraID
    End Function

    ''' <summary>The bytes that the camera's recorded files take (0 for no camera).</summary>
    Private Function StoredBytes(ByVal cam As Camera) As Long
        If cam Is Nothing Then Return 0L
        Return RecordedFiles.Where(Function(f) f.CameraID = cam.CameraID).Sum(Function(f) VideoPicture.FileBytes(Me, f))
    End Function

    ''' <summary>The server answers on this port: its settings say so to the client.</summary>
    Public Sub SetPort(ByVal iPort As Integer)
        m_Server.CommandPort = iPort
        m_Server.DefaultPort = iPort
    End Sub

    ''' <summary>
    ''' The contact of a camera (iType 0) or of the server: the one kept, or an empty one for it.
    ''' </summary>
    Private Function Contact(ByVal iType As Integer, ByVal iID As Integer) As ContactInformation
        If iType = ContactType.ContactType_Camera Then
            Dim cam As Camera = m_Server.Cameras.GetCameraID(iID)
            If cam Is Nothing Then Return Nothing
            If cam.ContactInfo Is Nothing Then cam.ContactInfo = New ContactInformation With {.CameraID = iID, .ServerID = m_Server.ServerID}
            Return cam.ContactInfo
        End If
        If m_Server.ContactInfo Is Nothing Then m_Server.ContactInfo = New ContactInformation With {.ServerID = iID}
        Return m_Server.ContactInfo
    End Function

    ''' <summary>Keeps the contact with its camera, or with the server when it names no camera.</summary>
    Private Sub SetContact(ByVal ci As ContactInformation)
        Dim cam As Camera = If(ci.CameraID > 0, m_Server.Cameras.GetCameraID(ci.CameraID), Nothing)
        If cam IsNot Nothing Then
            cam.ContactInfo = ci
        ElseIf ci.CameraID <= 0 Then
            m_Server.ContactInfo = ci
        End If
    End Sub

    ''' <summary>
    ''' Renames a recorded file (the new name in the same folder). False when there is no such
    ''' file or another has the new name.
    ''' </summary>
    Private Function RenameFile(ByVal strOld As String, ByVal strNew As String) As Boolean
        Dim f As VideoPicture.RecordedFile = VideoPicture.FindFile(Me, strOld)
        If f Is Nothing OrElse String.IsNullOrEmpty(strNew) OrElse (VideoPicture.FindFile(Me, strNew) IsNot Nothing AndAlso Not String.Equals(strOld, strNew, StringComparison.OrdinalIgnoreCase)) Then Return False
        f.Name = strNew
        Console.WriteLine("Renamed " & strOld & " to " & strNew)
        Return True
    End Function

    ''' <summary>
    ''' The cameras in motion now, as "cameraID,1" pairs joined by commas.
    ''' </summary>
    Private Function MotionStatus() As String
        Dim parts As New List(Of String)
        If VideoPicture.InMotion(DateTime.Now) Then
            For Each cam As Camera In m_Server.Cameras
                If cam.Active Then parts.Add(cam.CameraID & ",1")
            Next
        End If
        Return String.Join(",", parts)
    End Function

    ''' <summary>
    ''' PTZ commands: GetPresets, SetPreset (ID -1 adds one with the next free ID, another ID
    ''' renames that one) and DeletePreset answer with the camera's presets; moves and recalls are
    ''' printed.
    ''' </summary>
    Private Function PtzCommand(ByVal cmd As CommonCMDHeader) As Object
        Dim cam As Camera = m_Server.Cameras.GetCameraID(cmd.IntParameter1)
        If cam Is Nothing OrElse cam.IPCType Is Nothing OrElse Not cam.IPCType.IsPTZ Then Return Nothing
        If cam.CameraServerPresetCollection Is Nothing Then cam.CameraServerPresetCollection = New ArrayList
        Dim presets As ArrayList = cam.CameraServerPresetCollection
        Dim iID As Integer
        Integer.TryParse(cmd.StrParameter2, iID)
        Select Case cmd.StrParameter1
            Case "GetPresets"
            Case "SetPreset"
                Dim p As IPCPreset = presets.Cast(Of IPCPreset)().FirstOrDefault(Function(x) x.PresetID = iID)
                If p Is Nothing Then
                    p = New IPCPreset With {.PresetID = If(iID > 0, iID, 1 + presets.Cast(Of IPCPreset)().Select(Function(x) x.PresetID).DefaultIfEmpty(0).Max())}
                    presets.Add(p)
                End If
                p.PresetName = cmd.StrParameter3
            Case "DeletePreset"
                presets.Remove(presets.Cast(Of IPCPreset)().FirstOrDefault(Function(x) x.PresetID = iID))
            Case Else
                Console.WriteLine(cam.CameraName & ": PTZ " & cmd.StrParameter1 & " " & cmd.StrParameter2)
                Return Nothing
        End Select
        Return New ArrayList(presets)
    End Function

    ''' <summary>
    ''' The guard tours run on the day (the client's short date), of the tour asked for or of all
    ''' (ID 0), from the reports the client saved as each tour ended: its ID, name, who ran it,
    ''' when, and the notes.
    ''' </summary>
    Private Function GuardTourReport(ByVal iTaskID As Integer, ByVal strDay As String) As DataTable
        Dim dt As New DataTable("GuardTour")
        dt.Columns.Add("ClientTaskID", GetType(Integer))
        dt.Columns.Add("Name") : dt.Columns.Add("UserName")
        dt.Columns.Add("TimeStarted", GetType(DateTime)) : dt.Columns.Add("TimeCompleted", GetType(DateTime))
        dt.Columns.Add("ReportText")
        Dim dtDay As DateTime
        If Not DateTime.TryParse(strDay, dtDay) Then Return dt
        For Each ctr As ClientTaskReport In m_Kinds("ClientTaskReport").Items
            If ctr.TaskType <> ClientTask.ClientTaskTypes.GuardTour OrElse ctr.TimeStarted.Date <> dtDay.Date OrElse (iTaskID <> 0 AndAlso ctr.ClientTaskID <> iTaskID) Then Continue For
            Dim ct As ClientTask = m_Kinds("ClientTask").Items.Cast(Of ClientTask)().FirstOrDefault(Function(x) x.ClientTaskID = ctr.ClientTaskID)
            dt.Rows.Add(ctr.ClientTaskID, If(ct Is Nothing, String.Empty, ct.Name), ctr.UserName, ctr.TimeStarted, ctr.TimeCompleted, ctr.ReportText)
        Next
        Return dt
    End Function

    ''' <summary>
    ''' A task button pressed or released starts or ends the enabled tasks that the button is a
    ''' condition of, as printed. The client waits for no answer.
    ''' </summary>
    Private Sub TaskButton(ByVal iButtonID As Integer, ByVal bPressed As Boolean)
        For Each t As VITask In m_Kinds("VITask").Items
            Dim bc As Button_Condition = t.Conditions.OfType(Of Button_Condition)().FirstOrDefault(Function(c) c.ButtonID = iButtonID)
            If bc Is Nothing OrElse Not t.Enabled Then Continue For
            Console.WriteLine("Task " & t.TaskID & If(bPressed, " started", " ended") & " by task button " & bc.Name)
        Next
    End Sub

    ''' <summary>
    ''' The frames of the recorded file that show the times (M/d/yyyy H:mm:ss) from and to, as two
    ''' Int32; nothing when the server has no such file.
    ''' </summary>
    Private Function FrameRange(ByVal strName As String, ByVal strFrom As String, ByVal strTo As String) As RawReply
        Dim f As VideoPicture.RecordedFile = VideoPicture.FindFile(Me, strName)
        Dim dtFrom, dtTo As DateTime
        If f Is Nothing OrElse Not DateTime.TryParseExact(strFrom, "M/d/yyyy H:mm:ss", CultureInfo.InvariantCulture, DateTimeStyles.None, dtFrom) OrElse
           Not DateTime.TryParseExact(strTo, "M/d/yyyy H:mm:ss", CultureInfo.InvariantCulture, DateTimeStyles.None, dtTo) Then Return Nothing
        Dim reply(7) As Byte
        BitConverter.GetBytes(f.FrameAt(dtFrom)).CopyTo(reply, 0)
        BitConverter.GetBytes(f.FrameAt(dtTo)).CopyTo(reply, 4)
        Return New RawReply(reply)
    End Function

    ''' <summary>
    ''' Forced full-frame recording: from the time it is set until it is cleared the camera records
    ''' a file of its own.
    ''' </summary>
    Private Sub ForceRecord(ByVal iCameraID As Integer, ByVal iMode As Integer)
        Dim cam As Camera = m_Server.Cameras.GetCameraID(iCameraID)
        If cam Is Nothing Then Exit Sub
        If iMode <> ForcedRecordMode.None Then
            If Not m_ForcedSince.ContainsKey(iCameraID) Then m_ForcedSince(iCameraID) = DateTime.Now
            Console.WriteLine(cam.CameraName & ": forced recording on")
        ElseIf m_ForcedSince.ContainsKey(iCameraID) Then
            Dim dtFrom As DateTime = m_ForcedSince(iCameraID)
            m_ForcedSince.Remove(iCameraID)
            Dim iSeconds As Integer = Math.Max(1, CInt((DateTime.Now - dtFrom).TotalSeconds))
            RecordedFiles.Add(New VideoPicture.RecordedFile(iCameraID, dtFrom.AddTicks(-(dtFrom.Ticks Mod TimeSpan.TicksPerSecond)), iSeconds))
            Console.WriteLine(cam.CameraName & ": forced recording off, " & iSeconds & " s recorded")
        End If
    End Sub

    ''' <summary>
    ''' A restart of the service: forced recordings end, every user is logged out, and the stop
    ''' and the start go into the history.
    ''' </summary>
    Private Sub Restart()
        For Each id As Integer In m_ForcedSince.Keys.ToList()
            ForceRecord(id, ForcedRecordMode.None)
        Next
        For Each u As User In m_Users
            u.UID = 0
        Next
        For Each strComponent As String In {"Shutdown", "Initialization"}
            LogRow("StartStopHistory", "Component", strComponent)
        Next
        LogRow("SystemLog", "Component", "Server", "Description", "Service restarted")
        Console.WriteLine("Service restarted")
    End Sub

    ''' <summary>
    ''' Rebuilds the index of a recorded file of the camera (named in full, or by its last part):
    ''' its frames are counted again and the result goes into the system log.
    ''' </summary>
    Private Sub FixIndex(ByVal fo As FixOptions)
        Dim f As VideoPicture.RecordedFile = VideoPicture.FindFile(Me, fo.FileName)
        If f Is Nothing Then f = RecordedFiles.Find(Function(x) x.CameraID = fo.CameraID AndAlso x.Name.EndsWith("\" & fo.FileName.Replace("/"c, "\"c).Split("\"c).Last(), StringComparison.OrdinalIgnoreCase))
        Dim strResult As String = If(f Is Nothing, "Index not rebuilt, no such file: " & fo.FileName, "Index rebuilt: " & f.Name & ", " & f.Frames & " frames")
        LogRow("SystemLog", "Component", "Media", "Description", strResult)
        Console.WriteLine(strResult)
    End Sub

    ''' <summary>A row of the log table, logged now: its LogTime and the names and values given.</summary>
    Private Sub LogRow(ByVal strTable As String, ByVal ParamArray nameValues As String())
        If Not m_Tables.ContainsKey(strTable) Then m_Tables(strTable) = New DataTable(strTable)
        Dim dt As DataTable = m_Tables(strTable)
        Dim dr As DataRow = dt.NewRow()
        nameValues = {"LogTime", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)}.Concat(nameValues).ToArray()
        For i As Integer = 0 To nameValues.Length - 2 Step 2
            If Not dt.Columns.Contains(nameValues(i)) Then dt.Columns.Add(nameValues(i), GetType(String))
            dr(nameValues(i)) = nameValues(i + 1)
        Next
        dt.Rows.Add(dr)
    End Sub

    ''' <summary>
    ''' Locks or unlocks the doors the request names (its ID, device address or name in
    ''' StrParameter1, "0" for all): unlock and admit open the lock, the other states close it.
    ''' </summary>
    Private Sub SetDoorState(ByVal cmd As CommonCMDHeader)
        Dim bLocked As Boolean = cmd.IntParameter1 <> AccessControl.DoorState.Unlock AndAlso cmd.IntParameter1 <> AccessControl.DoorState.SetAdmit
        For Each di As DoorItem In m_Kinds("DoorItem").Items
            If cmd.StrParameter1 = "0" OrElse cmd.StrParameter1 = CStr(di.DoorID) OrElse cmd.StrParameter1 = di.DeviceAddressID OrElse cmd.StrParameter1 = di.DoorName Then
                di.DoorLocked = bLocked
                Console.WriteLine(di.DoorName & If(bLocked, ": locked", ": unlocked"))
            End If
        Next
    End Sub

    ''' <summary>
    ''' The video log of the cameras asked for (IntParameter1, else the list in StrParameter3, else
    ''' all) between the times given: motion events (type 1 or MotionEnd) are the spans in which
    ''' the recorded pictures move; other types are the rows of the VideoLog table of that type.
    ''' Each row names the recorded file and frames that hold its time.
    ''' </summary>
    Private Function VideoLog(ByVal cmd As CommonCMDHeader) As DataSet
        Dim cams As New List(Of Integer)
        If cmd.IntParameter1 > 0 Then
            cams.Add(cmd.IntParameter1)
        Else
            For Each s As String In If(cmd.StrParameter3, String.Empty).Split(","c)
                Dim id As Integer
                If Integer.TryParse(s.Trim(), id) Then cams.Add(id)
            Next
        End If
        Dim dtFrom, dtTo As DateTime
        If Not DateTime.TryParse(cmd.StrParameter1, CultureInfo.InvariantCulture, DateTimeStyles.None, dtFrom) Then dtFrom = DateTime.MinValue
        If Not DateTime.TryParse(cmd.StrParameter2, CultureInfo.InvariantCulture, DateTimeStyles.None, dtTo) Then dtTo = DateTime.MaxValue
        Dim dt As New DataTable("VideoLog")
        For Each col As String In {"LogID:I", "LogType:I", "CameraID:I", "StartTime:D", "FileName", "StartFrame:I", "EndFrame:I", "HighestMotionPercent:F", "UID_STR", "ZoneIDs"}
            Dim p As String() = col.Split(":"c)
            dt.Columns.Add(p(0), If(p.Length = 1, GetType(String), If(p(1) = "I", GetType(Integer), If(p(1) = "D", GetType(DateTime), GetType(Double)))))
        Next
        Dim wanted As Func(Of Integer, DateTime, Boolean) = Function(iCam, dtAt) (cams.Count = 0 OrElse cams.Contains(iCam)) AndAlso dtAt >= dtFrom AndAlso dtAt <= dtTo
        If cmd.IntParameter2 = 1 OrElse cmd.IntParameter2 = LogType.MotionEnd Then
            For i As Integer = 0 To RecordedFiles.Count - 1
                Dim f As VideoPicture.RecordedFile = RecordedFiles(i)
                Dim spans As List(Of DateTime()) = VideoPicture.MotionSpans(f)
                For j As Integer = 0 To spans.Count - 1
                    If Not wanted(f.CameraID, spans(j)(0)) Then Continue For
                    dt.Rows.Add(100000 + i * 1000 + j, cmd.IntParameter2, f.CameraID, spans(j)(0), f.Name, f.FrameAt(spans(j)(0)), f.FrameAt(spans(j)(1)),
                                VideoPicture.MotionPercent(), String.Empty, String.Empty)
                Next
            Next
        ElseIf m_Tables.ContainsKey("VideoLog") Then
            For Each row As DataRow In m_Tables("VideoLog").Rows
                Dim dtAt As DateTime = DateTime.Parse(CStr(row("StartTime")), CultureInfo.InvariantCulture)
                Dim iCam As Integer = CInt(row("CameraID"))
                If CInt(row("LogType")) <> cmd.IntParameter2 OrElse Not wanted(iCam, dtAt) Then Continue For
                Dim f As VideoPicture.RecordedFile = FileAt(iCam, dtAt)
                dt.Rows.Add(CInt(row("LogID")), cmd.IntParameter2, iCam, dtAt, If(f Is Nothing, String.Empty, f.Name), If(f Is Nothing, 0, f.FrameAt(dtAt)),
                            If(f Is Nothing, 0, f.Frames - 1), 0.0, If(row.Table.Columns.Contains("UID_STR"), row("UID_STR"), String.Empty),
                            If(row.Table.Columns.Contains("ZoneIDs"), row("ZoneIDs"), String.Empty))
            Next
        End If
        Dim ds As New DataSet
        ds.Tables.Add(dt)
        Return ds
    End Function

    ''' <summary>The recorded file of the camera that holds the time; Nothing when none does.</summary>
    Public Function FileAt(ByVal iCameraID As Integer, ByVal dtAt As DateTime) As VideoPicture.RecordedFile
        Return RecordedFiles.Find(Function(x) x.CameraID = iCameraID AndAlso x.Start <= dtAt AndAlso dtAt < x.EndTime)
    End Function

    Private Function TableReply(ByVal strName As String) As DataSet
        If Not m_Tables.ContainsKey(strName) Then m_Tables(strName) = New DataTable(strName)
        Dim ds As New DataSet
        ds.Tables.Add(m_Tables(strName).Copy())
        Return ds
    End Function

    ''' <summary>
    ''' The days (yyyy-MM-dd) on which the camera has recorded files, oldest first.
    ''' </summary>
    Private Function RecordedDays(ByVal iCameraID As Integer) As String()
        Dim days As New SortedSet(Of String)
        For Each f As VideoPicture.RecordedFile In RecordedFiles
            If f.CameraID = iCameraID Then days.Add(f.Start.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture))
        Next
        Return days.ToArray()
    End Function

    ''' <summary>
    ''' The names of the camera's recorded files of one day folder (its last part yyyy-MM-dd),
    ''' oldest first.
    ''' </summary>
    Private Function RecordedFilesOfDay(ByVal iCameraID As Integer, ByVal strFolder As String) As String()
        Dim strDay As String = If(strFolder, String.Empty).Replace("/"c, "\"c).TrimEnd("\"c).Split("\"c).Last()
        Dim files As List(Of VideoPicture.RecordedFile) = RecordedFiles.FindAll(Function(f) f.CameraID = iCameraID AndAlso f.Start.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture) = strDay)
        files.Sort(Function(a, b) a.Start.CompareTo(b.Start))
        Return files.ConvertAll(Function(f) f.Name).ToArray()
    End Function

    ''' <summary>
    ''' The minutes of the day (yyyy-MM-dd) in which the camera recorded, one bit a minute from
    ''' midnight (bit m Mod 8 of byte m \ 8), as the raw 192 bytes.
    ''' </summary>
    Private Function RecordedMinutes(ByVal iCameraID As Integer, ByVal strDay As String) As RawReply
        Dim bits(191) As Byte
        Dim dtDay As DateTime
        If DateTime.TryParseExact(strDay, "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, dtDay) Then
            For Each f As VideoPicture.RecordedFile In RecordedFiles
                If f.CameraID <> iCameraID Then Continue For
                Dim dtFrom As DateTime = If(f.Start < dtDay, dtDay, f.Start)
                Dim dtTo As DateTime = f.EndTime
                Dim dtEnd As DateTime = dtDay.AddDays(1)
                If dtTo > dtEnd Then dtTo = dtEnd
                For m As Integer = CInt(Math.Floor((dtFrom - dtDay).TotalMinutes)) To CInt(Math.Ceiling((dtTo - dtDay).TotalMinutes)) - 1
                    bits(m \ 8) = bits(m \ 8) Or CByte(1 << (m Mod 8))
                Next
            Next
        End If
        Return New RawReply(bits)
    End Function

    ''' <summary>
    ''' The recorded file of the camera that holds the time dtAt, from the frame at that time to
    ''' its last: FileName, CameraID, StartFrame, EndFrame (no row when none holds it).
    ''' </summary>
    Private Function VideoAt(ByVal iCameraID As Integer, ByVal dtAt As DateTime) As DataSet
        Dim dt As New DataTable("VideoInfo")
        dt.Columns.Add("FileName", GetType(String))
        dt.Columns.Add("CameraID", GetType(Integer))
        dt.Columns.Add("StartFrame", GetType(Integer))
        dt.Columns.Add("EndFrame", GetType(Integer))
        Dim f As VideoPicture.RecordedFile = FileAt(iCameraID, dtAt)
        If f IsNot Nothing Then dt.Rows.Add(f.Name, iCameraID, f.FrameAt(dtAt), f.Frames - 1)
        Dim ds As New DataSet
        ds.Tables.Add(dt)
        Return ds
    End Function

    ''' <summary>
    ''' Start and end frame of the last 30 seconds and the name of the camera's newest recorded
    ''' file, as raw bytes; nothing when the camera has recorded nothing.
    ''' </summary>
    Private Function Last30SecondFile(ByVal iCameraID As Integer) As Object
        Dim newest As VideoPicture.RecordedFile = Nothing
        For Each f As VideoPicture.RecordedFile In RecordedFiles
            If f.CameraID = iCameraID AndAlso (newest Is Nothing OrElse f.Start > newest.Start) Then newest = f
        Next
        If newest Is Nothing Then Return Nothing
        Dim iFrames As Integer = newest.Frames
        Dim iStart As Integer = Math.Max(0, iFrames - 30 * VideoPicture.FramesPerSecond)
        Dim name As Byte() = Text.Encoding.ASCII.GetBytes(newest.Name)
        Dim reply(7 + name.Length) As Byte
        BitConverter.GetBytes(iStart).CopyTo(reply, 0)
        BitConverter.GetBytes(iFrames - 1).CopyTo(reply, 4)
        name.CopyTo(reply, 8)
        Return New RawReply(reply)
    End Function

    ''' <summary>
    ''' An event from a console line: EventType [iData1 [iData2 [iData3 [strData1|strData2|strData3]]]].
    ''' Nothing when the event type is unknown.
    ''' </summary>
    Public Function EventFromLine(ByVal strLine As String) As ServerEventItem
        Dim parts As String() = strLine.Trim().Split(New Char() {" "c}, 5, StringSplitOptions.RemoveEmptyEntries)
        Dim sei As New ServerEventItem With {.ServerUniqueID = m_Server.UniqueServerID}
        If Not [Enum].TryParse(parts(0), True, sei.GetEvent) Then Return Nothing
        For i As Integer = 1 To Math.Min(3, parts.Length - 1)
            SetMember(sei, "iData" & i, parts(i))
        Next
        If parts.Length > 4 Then
            Dim texts As String() = parts(4).Split("|"c)
            For i As Integer = 0 To Math.Min(2, texts.Length - 1)
                SetMember(sei, "strData" & (i + 1), texts(i))
            Next
        End If
        Return sei
    End Function

#End Region

End Class
