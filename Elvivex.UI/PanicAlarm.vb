' Node for one named alarm. It holds the facility map and server item where the alarm was found,
' plus a camera ID that is set only through its property and otherwise stays 0.
Imports Elvivex.LIB
Public Class PanicAlarm
    Inherits TreeNode
    Public Const NODE_TAG As String = "PANIC_ALARM_NODE"

    Private m_fmLocal As FaciltyMap
    Private m_lsi As LocalServerItem
    Private m_iCameraID As Integer
    Private m_strName As String

    Sub New(ByRef fm As FaciltyMap, ByRef lsi As LocalServerItem)
        Tag = NODE_TAG
        Text = "Alarm"
        ImageIndex = 71
        SelectedImageIndex = 71
        m_lsi = lsi
        m_fmLocal = fm

    End Sub

    Public Property FacilityMap() As FaciltyMap
        Set(ByVal value As FaciltyMap)
            m_fmLocal = value
        End Set
        Get
            Return m_fmLocal
        End Get
    End Property


    Public Property Lsi() As LocalServerItem
        Set(ByVal value As LocalServerItem)
            m_lsi = value
        End Set
        Get
            Return m_lsi
        End Get
    End Property

    Public Property CameraID() As Integer
        Set(ByVal value As Integer)
            m_iCameraID = value
        End Set
        Get
            Return m_iCameraID
        End Get
    End Property



    ''' <summary>
    ''' Setting the name also relabels the node, replacing the default "Alarm" text. The getter
    ''' returns Nothing until the name is first set.
    ''' </summary>
    Public Property AlarmName() As String
        Set(ByVal value As String)
            m_strName = value
            Text = m_strName
        End Set
        Get
            Return m_strName
        End Get
    End Property


End Class
