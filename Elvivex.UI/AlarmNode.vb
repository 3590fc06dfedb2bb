Imports Elvivex.LIB

''' <summary>
''' Tree node labelled "Alarms" that keeps the facility map and local server item it was built with.
''' It also holds door and camera IDs, which the constructor never sets, so each reads 0 until
''' assigned through its property.
''' </summary>
Public Class AlarmNode
    Inherits System.Windows.Forms.TreeNode
    ''' <summary>
    ''' Other code can compare Tag with this constant to tell an alarm node apart from the other
    ''' node kinds.
    ''' </summary>
    Public Const NODE_TAG As String = "ALARM_NODE"
    Private m_fmLocal As FaciltyMap
    Private m_lsi As LocalServerItem
    Private m_iDoorID As Integer
    Private m_iCameraID As Integer
    ''' <summary>
    ''' Both image indexes use AccessClosed, so the icon stays the same when the node is selected;
    ''' fm and lsi are stored as passed, with no check for Nothing.
    ''' </summary>
    Public Sub New(ByRef fm As FaciltyMap, ByRef lsi As LocalServerItem)
        MyBase.New()
        Tag = NODE_TAG
        Text = "Alarms"
        ImageIndex = RES.ImageManagement.mainImgList.AccessClosed
        SelectedImageIndex = RES.ImageManagement.mainImgList.AccessClosed
        m_lsi = lsi
        m_fmLocal = fm
    End Sub

    Public Property FacilityMap() As FaciltyMap
        Get
            Return m_fmLocal
        End Get
        Set(ByVal value As FaciltyMap)
            m_fmLocal = value
        End Set
    End Property

    Public Property Lsi() As LocalServerItem
        Get
            Return m_lsi
        End Get

        Set(ByVal value As LocalServerItem)
            m_lsi = value
        End Set
    End Property
    Public Property DoorID() As Integer
        Get
            Return m_iDoorID
        End Get
        Set(ByVal value As Integer)
            m_iDoorID = value
        End Set
    End Property

    Public Property CameraID() As Integer
        Get
            Return m_iCameraID
        End Get
        Set(ByVal value As Integer)
            m_iCameraID = value
        End Set
    End Property
End Class
