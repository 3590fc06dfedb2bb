''' <summary>
''' The entries of the tools branch of the tree. Each is a leaf whose Tag names the tool the
''' program opens when it is chosen.
''' </summary>
Public Class FacilityMapSetupNode
    Inherits TreeNode
    Public Const NODE_TAG As String = "FACILITYMAPSETUP_NODE"

    Public Sub New()
        Text = My.Resources.Resources.FacilityMaps
        Tag = NODE_TAG
        ImageIndex = 52
        SelectedImageIndex = 52
    End Sub
End Class

Public Class LayoutSetupNode
    Inherits TreeNode
    Public Const NODE_TAG As String = "LAYOUTSETUP_NODE"

    Public Sub New()
        Text = My.Resources.Resources.Layout_LayoutOverview
        Tag = NODE_TAG
        ImageIndex = 12
        SelectedImageIndex = 13
    End Sub
End Class

Public Class ConnectionProfileNode
    Inherits TreeNode
    Public Const NODE_TAG As String = "CONNECTIONPROFILE_NODE"

    Public Sub New()
        Text = My.Resources.Resources.ConnectionProfiles
        Tag = NODE_TAG
        ImageIndex = 25
        SelectedImageIndex = 26
    End Sub
End Class

Public Class ClientTaskTreeNode
    Inherits TreeNode
    Public Const NODE_TAG As String = "CLIENTTASK_NODE"

    Public Sub New()
        Text = My.Resources.Resources.GuardTour
        Tag = NODE_TAG
        ImageIndex = 15
        SelectedImageIndex = 16
    End Sub
End Class

''' <summary>
''' A health monitor: the branch node of all monitors, or one monitor at IPAddress:Port that
''' watches the servers of AryLsi. Choosing a monitor lists those servers under it.
''' </summary>
Public Class HealthMonitorNode
    Inherits TreeNode
    Public Const NODE_TAG As String = "HEALTHMONITOR_NODE"

    Private m_strIPAddress As String = String.Empty
    Private m_iPort As Integer

    Public Property AryLsi As ArrayList

    Public Sub New()
        Text = My.Resources.Resources.HealthMonitor
        Tag = NODE_TAG
        ImageIndex = 45
        SelectedImageIndex = 45
    End Sub

    Public Property IPAddress() As String
        Get
            Return m_strIPAddress
        End Get
        Set(ByVal value As String)
            m_strIPAddress = value
            Text = value & ":" & m_iPort
        End Set
    End Property

    Public Property Port() As Integer
        Get
            Return m_iPort
        End Get
        Set(ByVal value As Integer)
            m_iPort = value
            Text = m_strIPAddress & ":" & value
        End Set
    End Property

    Public Sub NodeClick()
        If AryLsi Is Nothing Then Return
        Nodes.Clear()
        For Each lsi As LocalServerItem In AryLsi
            Nodes.Add(New TreeNode(lsi.Name) With {.Tag = ServerItem.NODE_TAG, .ImageIndex = RES.ImageManagement.mainImgList.ServerUnknown, .SelectedImageIndex = RES.ImageManagement.mainImgList.ServerUnknown_Selected})
        Next
        Expand()
    End Sub
End Class
