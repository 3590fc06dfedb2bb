' The data classes that travel between the client and the recording server.

''' <summary>
''' A rectangle of a camera's image for motion, privacy or a region of interest. Coordinates
''' are in 1/100000 of the image's width and height.
''' </summary>
<Serializable()> _
Public Class MotionZone
    Public Property ZoneID As Integer
    Public Property CameraID As Integer
    Public Property Name As String = String.Empty
    Public Property ZoneType As VITypes.MotionZoneType
    Public Property X1 As Integer
    Public Property Y1 As Integer
    Public Property X2 As Integer
    Public Property Y2 As Integer
    Public Property Width As Integer
    Public Property Height As Integer
    ' Percent of the zone that must change to count as motion.
    Public Property Triggered As Integer
    ' The zone's current motion, 0 to 100.
    Public Property PercentValue As Integer
    Public Property Selected As Boolean

    Public Sub New()
    End Sub

    Public Sub New(ByVal iCameraID As Integer)
        CameraID = iCameraID
    End Sub
End Class

''' <summary>
''' Whom to call about a camera or a server, and where it is.
''' </summary>
<Serializable()> _
Public Class ContactInformation
    Private Const CONTACT_TABLE As String = "ContactInformation"

    Public Property ContactID As Integer
    Public Property CameraID As Integer
    Public Property ServerID As Integer
    Public Property Description As String = String.Empty
    Public Property PrimaryContact As String = String.Empty
    Public Property PrimaryPhone As String = String.Empty
    Public Property SecondaryPhone As String = String.Empty
    Public Property Phone As String = String.Empty
    Public Property PoliceNumber As String = String.Empty
    Public Property Building As String = String.Empty
    Public Property Floor As String = String.Empty
    Public Property Room As String = String.Empty
    Public Property City As String = String.Empty
    Public Property State As String = String.Empty
    Public Property Country As String = String.Empty
    Public Property Notes As String = String.Empty

    ''' <summary>
    ''' Reads the contact of a camera from the database. True when there is one.
    ''' </summary>
    Public Function LoadByCameraID(ByVal iCameraID As Integer) As Boolean
        CameraID = iCameraID
        Return LoadBy("CameraID", iCameraID)
    End Function

    Public Function LoadByServerID(ByVal iServerID As Integer) As Boolean
        ServerID = iServerID
        Return LoadBy("ServerID", iServerID)
    End Function

    Private Function LoadBy(ByVal strColumn As String, ByVal iID As Integer) As Boolean
        Dim ds As DataSet = SQLDB.VIExecuteDatesetE("SELECT * FROM " & CONTACT_TABLE & " WHERE " & strColumn & "=@id", "", 0, _
                                                    New SqlClient.SqlParameter("@id", iID))
        If ds Is Nothing OrElse ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then Return False
        SQLDB.FillFromRow(Me, ds.Tables(0).Rows(0))
        Return True
    End Function

    ''' <summary>
    ''' Writes the contact to the database. True when written.
    ''' </summary>
    Public Function AutoUpdate() As Boolean
        Return SQLDB.SaveToTable(Me, CONTACT_TABLE, "ContactID")
    End Function
End Class

''' <summary>
''' A door (or input) of the access control system, and its last known state.
''' </summary>
<Serializable()> _
Public Class DoorItem
    Public Enum DoorItemType
        Door = 0
        Motion = 1
        MotionUnarmed = 2
    End Enum

    Public Property DoorID As Integer
    Public Property DeviceAddressID As String = String.Empty
    Public Property DoorName As String = String.Empty
    Public Property DoorType As DoorItemType
    Public Property ServerID As Integer
    Public Property CameraID As Integer
    Public Property DoorOpen As Boolean
    Public Property DoorLocked As Boolean
    Public Property DoorAlarmed As Boolean
    Public Property Masked As Boolean
End Class

''' <summary>
''' An icon on a facility map: what it links to and where it sits (fractions of the map's size).
''' </summary>
<Serializable()> _
Public Class FacilityMapItem
    Public Property ItemID As Integer
    Public Property Name As String = String.Empty
    Public Property LinkType As VITypes.FacilityMapItemTypes
    Public Property LinkID As Integer
    Public Property Data As String = String.Empty
    Public Property X_Percent As Double
    Public Property Y_Percent As Double
    ' The way a camera icon looks and how far its view reaches.
    Public Property Direction As Integer
    Public Property Length As Integer
    Public Property DoorID As Integer
    Public Property DoorOpen As Boolean
    Public Property DoorLocked As Boolean
    Public Property DoorAlarmed As Boolean
End Class

''' <summary>
''' A facility map: a picture of a site with its items.
''' </summary>
<Serializable()> _
Public Class FaciltyMap
    Public Property FacilityMapID As Integer
    Public Property Name As String = String.Empty
    Public Property IsDefault As Boolean
    Public Property MapImage As Image
    Public Property FacilityMapItems As New List(Of FacilityMapItem)

    Public Overrides Function ToString() As String
        Return Name
    End Function
End Class

''' <summary>
''' A saved layout: a grid and the cameras in it ("server-camera" pairs).
''' </summary>
<Serializable()> _
Public Class LayoutClass
    ' The standard grids in layout-index order, and the cameras each holds.
    Private Shared ReadOnly m_StandardNames As String() = {"1 Camera", "4 Cameras", "8 Cameras", "9 Cameras", "10 Cameras", "13 Cameras (A)", _
                                                           "13 Cameras (B)", "16 Cameras", "19 Cameras", "25 Cameras", "36 Cameras"}
    Private Shared ReadOnly m_StandardCounts As Integer() = {1, 4, 8, 9, 10, 13, 13, 16, 19, 25, 36}
    ' Their grids, as the layout buttons pass them.
    Private Shared ReadOnly m_StandardGrids As Integer() = {VITypes.LAYOUT_GRID.Single, VITypes.LAYOUT_GRID.Quad, VITypes.LAYOUT_GRID.Nine, VITypes.LAYOUT_GRID.NinePresentation, _
                                                            VITypes.LAYOUT_GRID.TenPresentation, VITypes.LAYOUT_GRID.GRID_13A, VITypes.LAYOUT_GRID.GRID_13B, _
                                                            VITypes.LAYOUT_GRID.GRID_16, VITypes.LAYOUT_GRID.GRID_19, VITypes.LAYOUT_GRID.GRID_25, VITypes.LAYOUT_GRID.GRID_36}
    Private Const CUSTOM_NAME As String = "Custom"

    Public Property LayoutID As Integer
    Public Property ServerID As Integer
    Public Property Name As String = String.Empty
    Public Property Cameras As String = String.Empty
    Public Property LayoutGrid As Integer

    ''' <summary>
    ''' The layout's index in GetConfigList order, which the layout tour and the map views set
    ''' and read: setting it sets the grid of that standard layout; a grid of none reads -1.
    ''' </summary>
    Public Property LayoutType As Integer
        Get
            Return Array.IndexOf(m_StandardGrids, LayoutGrid)
        End Get
        Set(ByVal value As Integer)
            If value >= 0 AndAlso value < m_StandardGrids.Length Then LayoutGrid = m_StandardGrids(value)
        End Set
    End Property
    Public Property Priority As Integer

    ''' <summary>
    ''' Fills layout from a row of the server's layout table; a iServerID above 0 sets its server.
    ''' </summary>
    Public Shared Sub assignValue(ByVal layout As LayoutClass, ByVal row As DataRow, Optional ByVal iServerID As Integer = 0)
        SQLDB.FillFromRow(layout, row)
        If iServerID > 0 Then layout.ServerID = iServerID
    End Sub

    ''' <summary>
    ''' The names of the standard layouts in layout-index order; bIncludeCustom adds the custom
    ''' layout at the end.
    ''' </summary>
    Public Shared Function GetConfigList(ByVal bIncludeCustom As Boolean) As String()
        Dim lst As New List(Of String)(m_StandardNames)
        If bIncludeCustom Then lst.Add(CUSTOM_NAME)
        Return lst.ToArray
    End Function

    ''' <summary>
    ''' The index of the smallest standard layout that shows iCameraCount cameras.
    ''' </summary>
    Public Shared Function GetLayoutIndex(ByVal iCameraCount As Integer) As Integer
        For i As Integer = 0 To m_StandardCounts.Length - 1
            If m_StandardCounts(i) >= iCameraCount Then Return i
        Next
        Return m_StandardCounts.Length - 1
    End Function

    Public Overrides Function ToString() As String
        Return Name
    End Function
End Class

''' <summary>
''' A named group of a server's layouts.
''' </summary>
<Serializable()> _
Public Class LayoutGroup
    Public Property LayoutGroupID As Integer
    Public Property Name As String = String.Empty
    Public Property Layouts As New List(Of LayoutClass)

    Public Overrides Function ToString() As String
        Return Name
    End Function
End Class

''' <summary>
''' A task the server hands to clients (a guard tour, an automatic layout). The parameters'
''' meaning depends on the task type.
''' </summary>
<Serializable()> _
Public Class ClientTask
    Inherits CommonCMDHeader

    Public Enum ClientTaskTypes
        GUARD_TOUR = 0
        GuardTour = 0
        AutoLayout = 1
    End Enum

    Public Enum DestinationTypes
        ALL_USERS = 0
        LIST_OF_USERS = 1
        LIST_OF_GROUPS = 2
    End Enum

    ' Kept in IntParameter1.
    Public Enum ScheduleTypes
        RUN_CLIENT_ONLY = 0
        RUN_ONCE_PER_DAY = 1
        RUN_CONTINUOUS = 2
    End Enum

    Public Property ClientTaskID As Integer
    Public Property ServerID As Integer
    Public Property Name As String = String.Empty
    Public Property TaskType As ClientTaskTypes
    Public Property DestinationType As DestinationTypes
    ' Comma-separated user or group IDs.
    Public Property DestinationList As String = String.Empty
    Public Property StartTime As DateTime
    Public Property EndTime As DateTime

    Public Overrides Function ToString() As String
        Return Name
    End Function
End Class

''' <summary>
''' A client task waiting in a user's queue.
''' </summary>
<Serializable()> _
Public Class ClientTaskQueue
    Public Enum QueueStatus
        Pending = 0
        Requested = 1
        Running = 2
    End Enum

    Public Property QueueID As Integer
    Public Property ClientTaskID As Integer
    Public Property ServerID As Integer
    Public Property Name As String = String.Empty
    Public Property TaskType As ClientTask.ClientTaskTypes
    Public Property UserName As String = String.Empty
    Public Property DueDate As DateTime
    Public Property Status As QueueStatus
    Public Property UserInputRequired As Boolean
    Public Property Cameras As New List(Of Integer)
End Class

''' <summary>
''' What a user reported when doing a client task.
''' </summary>
<Serializable()> _
Public Class ClientTaskReport
    Public Property ClientTaskID As Integer
    Public Property ServerID As Integer
    Public Property TaskType As ClientTask.ClientTaskTypes
    Public Property UserName As String = String.Empty
    Public Property DueDate As DateTime
    Public Property TimeStarted As DateTime
    Public Property TimeCompleted As DateTime
    Public Property ReportText As String = String.Empty
    Public Property ImageData As Byte()
End Class

''' <summary>
''' How the server talks to an access control system.
''' </summary>
<Serializable()> _
Public Class AccessControlOptions
    Public Property Enabled As Boolean
    Public Property Type As VITypes.ACCESSCONTROLTYPE
    Public Property ConnectionString As String = String.Empty
    Public Property HostIP As String = String.Empty
    Public Property PortID As Integer
    Public Property EventPortID As Integer
    Public Property SiteId As Integer
    Public Property APIKey As String = String.Empty
    Public Property OperatorName As String = String.Empty
    Public Property OperatorPassword As String = String.Empty
    Public Property ImageFolder As String = String.Empty
    Public Property Photo_UserName As String = String.Empty
    Public Property Photo_Password As String = String.Empty
    Public Property AlarmInterval As Integer
    Public Property EventInterval As Integer
    Public Property AlarmsInSystemLog As Boolean
    Public Property EventsInMotionLog As Boolean
    Public Property SendOutAlarms As Boolean
    Public Property SendOutEntries As Boolean
End Class

<Serializable()> _
Public Class LicensePlateItem
    Public Property LicenseID As Integer
    Public Property LicensePlate As String = String.Empty
    ' The plate group the plate belongs to.
    Public Property LicenseGroups As Integer
End Class

<Serializable()> _
Public Class LicensePlateGroupItem
    Public Property PlateGroupID As Integer
    Public Property PlateGroupName As String = String.Empty
    Public Property PlateGroupDescription As String = String.Empty

    Public Overrides Function ToString() As String
        Return PlateGroupName
    End Function
End Class

''' <summary>
''' A PTZ cycle (preset tour) of a camera.
''' </summary>
<Serializable()> _
Public Class PTZCycleItem
    Public Property CameraID As Integer
End Class

''' <summary>
''' One server of a connection profile (location) and the ports to reach it there.
''' </summary>
<Serializable()> _
Public Class LocationServerItem
    Public Property LocationID As Integer
    Public Property LocationName As String = String.Empty
    Public Property ServerID As Integer
    Public Property IPAddress As String = String.Empty
    Public Property CommandPort As Integer
    Public Property DataPort As Integer
    ' True when this entry overrides the server's own address for the profile.
    Public Property UserServerEP As Boolean
End Class

''' <summary>
''' The state of a server as its health monitor reports it.
''' </summary>
<Serializable()> _
Public Class HealthMonitorStatus
    Public Property UniqueServerID As Long
    Public Property IPAddress As String = String.Empty
    Public Property Port As Integer
    Public Property Version As String = String.Empty
    Public Property SerialNumber As String = String.Empty
    Public Property MaxCameras As Integer
    Public Property AvialableCameras As Integer
    Public Property CPUUsage As Double
    ' Memory the server process uses, in MB.
    Public Property MemoryUsage As Long
    ' Physical memory of the server machine, in bytes.
    Public Property TotalMemory As Long
    Public Property DiskSpace As String = String.Empty
    Public Property Cameras As New List(Of HealthCamera)

    Public Function GetTotalMemoryInMB() As Long
        Return TotalMemory \ (1024L * 1024L)
    End Function
End Class

''' <summary>
''' The state of one camera in a health report.
''' </summary>
<Serializable()> _
Public Class HealthCamera
    Public Property ID As Integer
    Public Property CameraName As String = String.Empty
    Public Property FourCC As Integer
    Public Property FrameWidth As Integer
    Public Property FrameHeight As Integer
    Public Property FrameRate As Double
    Public Property IsReceivingVideo As Boolean
    Public Property IsWritingVideo As Boolean
    Public Property LastRecievedTime As DateTime
    Public Property LastWrite As DateTime
    ' Bytes received from the camera per second.
    Public Property BytesPerSecond As Long

    ''' <summary>
    ''' The camera's incoming data rate in kilobytes per second.
    ''' </summary>
    Public Function GetBandwidthKbs() As Double
        Return Math.Round(BytesPerSecond / 1024.0, 1)
    End Function
End Class

''' <summary>
''' A health monitor the client watches, kept in the setting "HealthMonitorItems" as
''' "address:port" entries separated by ";".
''' </summary>
Public Class HealthMonitorItem
    Public Property IPAddr As String = String.Empty
    Public Property Port As Integer

    Public Shared Function GetHealthMonitorItems() As ArrayList
        Dim ary As New ArrayList
        Dim strValue As String = VIConfig.VIGetConfigureValue("HealthMonitorItems")
        If String.IsNullOrEmpty(strValue) Then Return ary
        For Each strEntry As String In strValue.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
            Dim iColon As Integer = strEntry.LastIndexOf(":"c)
            If iColon <= 0 Then Continue For
            Dim hmi As New HealthMonitorItem
            hmi.IPAddr = strEntry.Substring(0, iColon).Trim
            hmi.Port = CInt(Val(strEntry.Substring(iColon + 1)))
            ary.Add(hmi)
        Next
        Return ary
    End Function
End Class

<Serializable()> _
Public Class Setup_User
    Public Property UserID As Integer
    Public Property UserName As String = String.Empty
    Public Property Password As String = String.Empty
    Public Property IsAdministrator As Boolean
    ' Cameras whose clips the user may export, and cameras the user may record.
    Public Property ClipCameras As New List(Of Integer)
    Public Property RecordCameras As New List(Of Integer)

    Public Overrides Function ToString() As String
        Return UserName
    End Function
End Class

<Serializable()> _
Public Class Setup_Group
    Public Property GroupID As Integer
    Public Property GroupName As String = String.Empty

    Public Overrides Function ToString() As String
        Return GroupName
    End Function
End Class

''' <summary>
''' The users and groups of a server and their rights, as the server sends them to the user
''' named CurrentUserName.
''' </summary>
<Serializable()> _
Public Class UserSetup
    Public Property CurrentUserName As String = String.Empty
    Public Property Users As New List(Of Setup_User)
    Public Property Groups As New List(Of Setup_Group)

    Public Function GetAllUsers() As List(Of Setup_User)
        Return Users
    End Function

    Public Function GetAllGroups() As List(Of Setup_Group)
        Return Groups
    End Function

    Private Function FindUser(ByVal strUser As String) As Setup_User
        Return Users.Find(Function(u) String.Equals(u.UserName, strUser, StringComparison.OrdinalIgnoreCase))
    End Function

    ' The user when strPassword is the user's password.
    Private Function CheckUser(ByVal strUser As String, ByVal strPassword As String) As Setup_User
        Dim u As Setup_User = FindUser(strUser)
        If u Is Nothing OrElse u.Password <> strPassword Then Return Nothing
        Return u
    End Function

    Public Function ClientSide_IsAdministrator(ByVal strUser As String, ByVal strPassword As String) As Boolean
        Dim u As Setup_User = CheckUser(strUser, strPassword)
        Return u IsNot Nothing AndAlso u.IsAdministrator
    End Function

    Public Function ClientSide_HasClipPermission(ByVal strUser As String, ByVal strPassword As String, ByVal iCameraID As Integer) As Boolean
        Dim u As Setup_User = CheckUser(strUser, strPassword)
        Return u IsNot Nothing AndAlso (u.IsAdministrator OrElse u.ClipCameras.Contains(iCameraID))
    End Function

    Public Function ClientSide_CurrentUserRecordPermission(ByVal iCameraID As Integer) As Boolean
        Dim u As Setup_User = FindUser(CurrentUserName)
        Return u IsNot Nothing AndAlso (u.IsAdministrator OrElse u.RecordCameras.Contains(iCameraID))
    End Function
End Class

''' <summary>
''' The switches of a server's filter value, one bit each.
''' </summary>
Public Class ServerFilter
    Public Enum ServerFilterBool
        Bridge = 0
        BridgeMode = 0
        Motion_Via_Camera = 1
        sfiRecordAlways = 2
        Show_All_Video_Recording_Options = 3
    End Enum

    Private ReadOnly m_iFilter As Integer

    Public Sub New(ByVal iFilter As Integer)
        m_iFilter = iFilter
    End Sub

    Public Function GetServerFilter(ByVal flag As ServerFilterBool) As Boolean
        Return (m_iFilter And (1 << flag)) <> 0
    End Function
End Class

Namespace VIPlugin

    Public Enum PluginType
        <Description("Plate Reader")> PlateReader = 0
        LPR = 0
    End Enum

    Public Enum PluginDriveType
        <Description("None")> None = 0
        <Description("Background Process")> BACKGROUND_PROCESS = 1
    End Enum

    ''' <summary>
    ''' A plug-in that runs on the server for a camera.
    ''' </summary>
    <Serializable()> _
    Public Class PlugInBase
        Public Property PlugInID As Integer
        Public Property PlugInName As String = String.Empty
        Public Property PlugInType As PluginType
        Public Property PluginDriveType As PluginDriveType
        Public Property ServerID As Integer
        Public Property CameraID As Integer
        ' How often the plug-in looks at the camera's image, in checks per minute.
        Protected m_iCheckFrequency As Integer = 1

        Public Function GetCheckFrequency() As Integer
            Return m_iCheckFrequency
        End Function

        Public Sub SetCheckFrequency(ByVal iFrequency As Integer)
            m_iCheckFrequency = Math.Max(1, iFrequency)
        End Sub
    End Class

    ''' <summary>
    ''' The licence plate reader plug-in: where in the image it reads and how sure it must be.
    ''' </summary>
    <Serializable()> _
    Public Class PlugInBase_LPR
        Inherits PlugInBase

        Public Property _LPRInterval As Integer
        Public Property ConfidenceLevel As Integer
        Private m_Zone As Rectangle

        Public Sub GetZone(ByRef x As Integer, ByRef y As Integer, ByRef w As Integer, ByRef h As Integer)
            x = m_Zone.X
            y = m_Zone.Y
            w = m_Zone.Width
            h = m_Zone.Height
        End Sub

        Public Sub SetZone(ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer)
            m_Zone = New Rectangle(x, y, w, h)
        End Sub
    End Class

End Namespace
