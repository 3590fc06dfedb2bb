Imports Elvivex.LIB

''' <summary>A layout of a server in the tree; its children are the cameras the layout shows.</summary>
Public Class LayoutElementTreeNode
    Inherits TreeNode

    Public Const NODE_TAG As String = "LAYOUTELEMENT_NODE"

    Private m_Layout As LayoutClass
    Private ReadOnly m_lsi As LocalServerItem

    Public Sub New(ByVal lc As LayoutClass, ByVal lsi As LocalServerItem, ByVal bLoadCameras As Boolean)
        Tag = NODE_TAG
        ImageIndex = 14
        SelectedImageIndex = 15
        Text = lc.Name
        m_Layout = lc
        m_lsi = lsi
        If bLoadCameras AndAlso lsi IsNot Nothing Then LoadCameraNodes(New ArrayList From {lsi})
    End Sub

    Public Property NodeLayout() As LayoutClass
        Get
            Return m_Layout
        End Get
        Set(ByVal value As LayoutClass)
            m_Layout = value
        End Set
    End Property

    Public ReadOnly Property LSI() As LocalServerItem
        Get
            Return m_lsi
        End Get
    End Property

    ''' <summary>
    ''' Adds a node for each camera of the layout: entries are comma separated, "5" is camera 5 of
    ''' the layout's server and "1-33" camera 33 of server 1.
    ''' </summary>
    Public Sub LoadCameraNodes(ByVal aryLsi As ArrayList)
        Nodes.Clear()
        If String.IsNullOrEmpty(m_Layout.Cameras) Then Return
        For Each strCam As String In m_Layout.Cameras.Split(","c)
            Dim parts() As String = strCam.Trim().Split("-"c)
            If parts.Length > 2 OrElse parts(0).Length = 0 Then Continue For
            Dim iServerID As Integer = If(parts.Length = 2, CInt(Val(parts(0))), m_Layout.ServerID)
            Dim cam As Camera = GetCameraFromAryLsi(iServerID, CInt(Val(parts(parts.Length - 1))), aryLsi)
            If cam Is Nothing Then Continue For
            Dim lsiCam As LocalServerItem = LocalUtil.GetLSIFromCameraID(cam.CameraID, aryLsi)
            Nodes.Add(New CameraNode(cam, lsiCam))
        Next
    End Sub

    ''' <summary>
    ''' The camera with this ID, on the server with this ID when iServerID is above 0 (else on any
    ''' server); Nothing when none has it.
    ''' </summary>
    Public Shared Function GetCameraFromAryLsi(ByVal iServerID As Integer, ByVal iCameraID As Integer, ByVal aryLsi As ArrayList) As Camera
        If aryLsi Is Nothing Then Return Nothing
        For Each lsi As LocalServerItem In aryLsi
            If lsi.Server Is Nothing Then Continue For
            If iServerID > 0 AndAlso lsi.Server.ServerID <> iServerID Then Continue For
            For Each c As Camera In lsi.Server.Cameras
                If c.CameraID = iCameraID Then Return c
            Next
        Next
        Return Nothing
    End Function
End Class

''' <summary>The network decoders of a server; GotoThisCamera sends a camera to each of them.</summary>
Public Class DecoderTreeNode
    Inherits TreeNode

    Public Const NODE_TAG As String = "DECODERS_NODE"

    Public Sub New()
        Tag = NODE_TAG
        Text = My.Resources.Decoders
        ImageIndex = 40
        SelectedImageIndex = 40
    End Sub

    Private ReadOnly Property ServerLsi() As LocalServerItem
        Get
            Dim si As ServerItem = TryCast(Parent, ServerItem)
            Return If(si Is Nothing, Nothing, si.LSI)
        End Get
    End Property

    ''' <summary>Shows the camera on every decoder of the server the node belongs to.</summary>
    Public Sub GotoThisCamera(ByVal cam As Camera)
        Dim lsi As LocalServerItem = ServerLsi
        If lsi Is Nothing OrElse lsi.Server Is Nothing OrElse cam Is Nothing Then Return
        For Each nd As NetworkDecoder In lsi.Server.NetworkDecoders
            CommandChannelCommands.GoToVideoSource(nd.DecoderID, cam.CameraID, lsi)
        Next
    End Sub
End Class

''' <summary>The facility maps of a server, one child node each.</summary>
Public Class FacilityMapsNode
    Inherits TreeNode

    Public Const NODE_TAG As String = "FACILITYMAPS_NODE"

    Public Sub New()
        Tag = NODE_TAG
        Text = My.Resources.FacilityMaps
        ImageIndex = 52
        SelectedImageIndex = 52
    End Sub

    Public Sub New(ByVal lsi As LocalServerItem)
        Me.New()
        If lsi.FacilityMapArray Is Nothing Then Return
        For Each fm As FaciltyMap In lsi.FacilityMapArray
            Nodes.Add(New FacilityMapNode(fm, lsi, New ArrayList From {lsi}, False) With {.ImageIndex = 53, .SelectedImageIndex = 53})
        Next
    End Sub
End Class

''' <summary>The door alarms of a server (or of one facility map): one AlarmNode per door.</summary>
Public Class AlarmsNode
    Inherits TreeNode

    Public Const NODE_TAG As String = "ALARMS_NODE"

    Private ReadOnly m_fm As FaciltyMap
    Private ReadOnly m_lsi As LocalServerItem

    Public Sub New(ByVal fm As FaciltyMap, ByVal lsi As LocalServerItem)
        Tag = NODE_TAG
        Text = My.Resources.Alarms
        ImageIndex = RES.ImageManagement.mainImgList.AccessClosed
        SelectedImageIndex = RES.ImageManagement.mainImgList.AccessClosed
        m_fm = fm
        m_lsi = lsi
    End Sub

    ''' <summary>Builds the child nodes from the server's doors.</summary>
    Public Sub InitNode()
        Nodes.Clear()
        If m_lsi.DoorItems Is Nothing Then Return
        For Each di As DoorItem In m_lsi.DoorItems
            Dim an As New AlarmNode(m_fm, m_lsi)
            an.Text = di.DoorName
            an.DoorID = di.DoorID
            an.CameraID = di.CameraID
            Nodes.Add(an)
        Next
    End Sub
End Class
