' Server tasks, their conditions, and the other small records the setup screens edit.

''' <summary>
''' A task of the server: when its conditions hold, its actions run.
''' </summary>
<Serializable()> _
Public Class VITask
    ' The server's number of the task.
    Public Property TaskID As Integer
    Public Property Enabled As Boolean = True
    Public Property Conditions As New List(Of TaskCondition)
End Class

''' <summary>
''' One condition of a task.
''' </summary>
<Serializable()> _
Public Class TaskCondition
    ' The condition a task button fulfils, under the three names the tree nodes and the map
    ' use for it.
    Public Enum CONDITION_TYPE
        DIGITAL_INPUT = 1
    End Enum

    Public Enum ConditionType
        Button = 1
    End Enum

    Public Enum ConditionTypes
        CUSTOM_ALARM = 1
    End Enum

    Public Property Type As Integer
    Public Property Active As Boolean = True
End Class

''' <summary>
''' A task button on the client's toolbar; pressing it fulfils the condition.
''' </summary>
<Serializable()> _
Public Class Button_Condition
    Inherits TaskCondition

    Public Property ButtonID As Integer
    Public Property Name As String = String.Empty
    Public Property ButtonType As Integer
    ' True while the button's task has conditions besides the button.
    Public Property HasCondition As Boolean

    Public Sub New()
        Type = ConditionType.Button
    End Sub

    Public Overrides Function ToString() As String
        Return Name
    End Function
End Class

''' <summary>
''' A licence plate read by a camera's plate reader, matched (or not) against a plate group.
''' </summary>
<Serializable()> _
Public Class LicensePlate_Condition
    Inherits TaskCondition

    Public Enum WhoToNotify
        Disabled = 0
        All = 1
        SelectedUsers = 2
        Group = 3
    End Enum

    Public Property Name As String = String.Empty
    Public Property CameraID As Integer
    Public Property GroupID As Integer
    ' True: the task runs when the plate is in the group; False: when it is not.
    Public Property TriggerOnPositive As Boolean = True
    Public Property SendNotification As WhoToNotify
    ' Comma-separated user (or group) IDs to notify.
    Public Property UserList As String = String.Empty
End Class

''' <summary>
''' A digital input of an IP camera.
''' </summary>
<Serializable()> _
Public Class IPCDigitalIn
    Public Property DIName As String = String.Empty
    Public Property DIPort As Integer
    Public Property DISignal As VITypes.DIO_SIGNAL
End Class

''' <summary>
''' A PTZ preset stored on the server.
''' </summary>
<Serializable()> _
Public Class IPCPreset
    Public Property PresetID As Integer
    Public Property PresetName As String = String.Empty

    Public Overrides Function ToString() As String
        Return PresetName
    End Function
End Class

''' <summary>
''' A network decoder (a box that shows a camera on a monitor) and its video sources.
''' </summary>
<Serializable()> _
Public Class NetworkDecoder
    Public Property DecoderID As Integer
End Class

<Serializable()> _
Public Class VideoSource
    Public Property ID As Integer
    Public Property DecoderID As Integer
End Class

''' <summary>
''' A video wall machine and its monitors.
''' </summary>
<Serializable()> _
Public Class VideoWallItem
    Public Property Name As String = String.Empty
    Public Property MonitorItems As New List(Of VwMonitorItem)
End Class

<Serializable()> _
Public Class VwMonitorItem
    Public Property VideoWallID As Integer
End Class

' A live view saved on the server.
<Serializable()> _
Public Class LiveView
    Public Property LiveViewID As Integer
End Class

' Which client's PTZ commands a camera obeys first.
<Serializable()> _
Public Class PTZPriority
    Public Property CameraID As Integer
End Class

''' <summary>
''' How a client reaches one server of a login server's list.
''' </summary>
<Serializable()> _
Public Class ServerConnectionInformation
    Public Property ServerName As String = String.Empty
    Public Property IPAddress As String = String.Empty
    Public Property Port As Integer
End Class

''' <summary>
''' An access control event as the lane viewer shows it.
''' </summary>
<Serializable()> _
Public Class AccessControlEventData
    Public Property UserID As Integer
    Public Property UserName As String = String.Empty
    Public Property DoorName As String = String.Empty
    Public Property EventMessage As String = String.Empty

    ''' <summary>
    ''' Reads an access-control event from the ZoneIDs text of an alarm log row, in the form the
    ''' access view's filter splits: "UserID~DoorName|UserName|UserID~UserName~Message" (the
    ''' filter offers the last field as the entry's user name and as the alarm's message).
    ''' </summary>
    Public Sub New(ByVal strZoneIDs As String)
        Dim aryFields As String() = (strZoneIDs & "||").Split("|"c)
        Dim aryLeft As String() = (aryFields(0) & "~").Split("~"c)
        Dim aryRight As String() = (aryFields(2) & "~~").Split("~"c)
        Integer.TryParse(aryLeft(0), UserID)
        DoorName = aryLeft(1)
        UserName = aryFields(1)
        EventMessage = aryRight(2)
    End Sub
End Class

Namespace AccessControl
    Public Enum DoorState
        Normal = 0
        Unlock = 1
        SetUnlock = 1
        LockDown = 2
        SetLockdown = 2
        SetLock = 3
        SetAdmit = 4
        SetSchedule = 5
    End Enum
End Namespace

''' <summary>
''' Which minutes of a day have recorded video: one bit a minute, 192 bytes (1440 bits used).
''' </summary>
Public Class VideoPerMinute
    Public ReadOnly MinuteBits As Byte()
    Public Property CameraID As Integer
    Public Property DayOfVideo As String = String.Empty

    Public Sub New(ByVal aryBits As Byte())
        MinuteBits = aryBits
    End Sub
End Class

''' <summary>
''' Carries a number with an event (a progress value, for one).
''' </summary>
Public Class VIEventArgsInteger
    Inherits EventArgs

    Public ReadOnly m_value As Integer

    Public Sub New(ByVal iValue As Integer)
        m_value = iValue
    End Sub
End Class

''' <summary>
''' The display name of an enum member.
''' </summary>
<AttributeUsage(AttributeTargets.Field)> _
Public Class DescriptionAttribute
    Inherits Attribute

    Public ReadOnly Description As String

    Public Sub New(ByVal strDescription As String)
        Description = strDescription
    End Sub

    ''' <summary>
    ''' The Description of value's member, or the member's name when it has none.
    ''' </summary>
    Public Shared Function [Get](ByVal value As [Enum]) As String
        Dim fi As Reflection.FieldInfo = value.GetType.GetField(value.ToString)
        If fi IsNot Nothing Then
            Dim attrs As Object() = fi.GetCustomAttributes(GetType(DescriptionAttribute), False)
            If attrs.Length > 0 Then Return CType(attrs(0), DescriptionAttribute).Description
        End If
        Return value.ToString
    End Function
End Class

''' <summary>
''' Grids of the live view.
''' </summary>
Public Module DispLayout

    ' The colour of an empty cell.
    Public ReadOnly BlankImageColor As Color = Color.Black

    Private ReadOnly m_Grids As VITypes.LAYOUT_GRID() = {VITypes.LAYOUT_GRID.Single, VITypes.LAYOUT_GRID.Quad, VITypes.LAYOUT_GRID.Nine, _
                                                         VITypes.LAYOUT_GRID.GRID_16, VITypes.LAYOUT_GRID.GRID_25, VITypes.LAYOUT_GRID.GRID_36}
    Private ReadOnly m_GridSizes As Integer() = {1, 4, 9, 16, 25, 36}

    ''' <summary>
    ''' The smallest square grid that shows the cameras of page iPage when iCameraCount cameras
    ''' are shown 36 to a page.
    ''' </summary>
    Public Function GetLayoutCode(ByVal iCameraCount As Integer, ByVal iPage As Integer) As VITypes.LAYOUT_GRID
        Dim iMax As Integer = m_GridSizes(m_GridSizes.Length - 1)
        Dim iOnPage As Integer = Math.Min(iMax, iCameraCount - iPage * iMax)
        For i As Integer = 0 To m_GridSizes.Length - 1
            If m_GridSizes(i) >= iOnPage Then Return m_Grids(i)
        Next
        Return m_Grids(m_Grids.Length - 1)
    End Function

End Module

''' <summary>
''' Whether the client writes to the server's system log.
''' </summary>
Public Module SystemLogControl
    Public Property TurnOffSystemLog As Boolean
End Module

''' <summary>
''' A server's registration as the server reports it.
''' </summary>
<Serializable()> _
Public Class RegActInformation
    Public Enum RegistrationStatus
        NOT_ACTIVATED = 0
        Friendly = 1
    End Enum

    Public Property SerialNumber As String = String.Empty
    Public Property Status As RegistrationStatus
    Public Property Customer As New WSRegistration.Customer
End Class

Namespace WSRegistration
    ''' <summary>
    ''' Who a server is registered to.
    ''' </summary>
    <Serializable()> _
    Public Class Customer
        Public Property SerialNumber As String = String.Empty
        Public Property Name As String = String.Empty
        Public Property company As String = String.Empty
        Public Property address1 As String = String.Empty
        Public Property address2 As String = String.Empty
        Public Property City As String = String.Empty
        Public Property State As String = String.Empty
        Public Property Zip As String = String.Empty
        Public Property Country As String = String.Empty
        Public Property email As String = String.Empty
        Public Property authPhone As String = String.Empty
    End Class
End Namespace

''' <summary>
''' An action of a task. The kinds of action derive from it.
''' </summary>
<Serializable()> _
Public Class TaskAction
    Public Property Name As String = String.Empty

    Public Overrides Function ToString() As String
        Return Name
    End Function
End Class

''' <summary>
''' Shows a message (and a camera) on the clients of the chosen users or groups.
''' </summary>
<Serializable()> _
Public Class AlarmWindow_Action
    Inherits TaskAction

    Public Property CameraID As Integer
    Public Property Message As String = String.Empty
    Public Property AllUsers As Boolean = True
    Public Property UseGroups As Boolean
    ' Comma-separated user or group IDs.
    Public Property UserList As String = String.Empty
    Public Property WaitInterval As Integer
    ' 2 seconds, 3 minutes, 4 hours.
    Public Property WaitIntervalUnit As Integer = 2
End Class

''' <summary>
''' Sets a door of the access control system to a state (index of the setup's state list).
''' </summary>
<Serializable()> _
Public Class SetDoorState_Action
    Inherits TaskAction

    Public Property DoorID As String = String.Empty
    Public Property DoorState As Integer
End Class

''' <summary>
''' Which recorded file the server should repair.
''' </summary>
<Serializable()> _
Public Class FixOptions
    Public Property CameraID As Integer
    Public Property FileName As String = String.Empty
End Class

''' <summary>
''' An entry of the server's own event history (a crash, a restart).
''' </summary>
<Serializable()> _
Public Class VISystemEvent
End Class

''' <summary>
''' Reads objects that VISerialization wrote, checking their type.
''' </summary>
Public Class VISerializer
    ''' <summary>
    ''' The object of the frame in buf, when it is a t; Nothing otherwise.
    ''' </summary>
    Public Function DeSerialize(ByVal buf As Byte(), ByVal iOffset As Integer, ByVal iLength As Integer, ByVal t As Type) As Object
        Dim o As Object = VISerialization.DeserializeObject(buf, iOffset, iLength)
        If o Is Nothing OrElse Not t.IsInstanceOfType(o) Then Return Nothing
        Return o
    End Function
End Class

''' <summary>
''' A name with any number of values, passed with an event or kept in a control's Tag.
''' </summary>
Public Class VIFlexParameters
    Public ReadOnly Name As String
    Public ReadOnly ObjectList As List(Of Object)

    Public Sub New(ByVal strName As String, ByVal ParamArray values As Object())
        Name = strName
        ObjectList = New List(Of Object)(values)
    End Sub
End Class
