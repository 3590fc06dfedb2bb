' Tree node for one monitor of a video wall, labelled "Monitor n" with image 65. The creator sets
' MonitorItem and MachineName after construction; VideoWallNode does this, passing the wall's name
' as MachineName.
Imports Elvivex.LIB

Public Class VideoWallMonitorNode
    Inherits TreeNode
    Public Const NODE_TAG As String = "VIDEOWALLMONITOR_NODE"
    Private m_vwMonitor As VwMonitorItem
    Private m_strMachineName As String
    Public Property MonitorItem() As VwMonitorItem
        Get
            Return m_vwMonitor
        End Get
        Set(ByVal Value As VwMonitorItem)
            m_vwMonitor = Value
        End Set
    End Property
    Public Property MachineName() As String
        Get
            Return m_strMachineName
        End Get
        Set(ByVal Value As String)
            m_strMachineName = Value
        End Set
    End Property
    Public Sub New(ByVal iNumber As Integer)
        Me.Tag = NODE_TAG
        Me.SelectedImageIndex = 65
        Me.ImageIndex = 65
        Me.Text = "Monitor " & iNumber.ToString
    End Sub
End Class
