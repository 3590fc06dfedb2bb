' Tree node for a video wall. VideoWallID must be set before InitializeNode, which names the node
' after the wall and adds a numbered monitor child for each monitor item whose VideoWallID
' matches.
Imports Elvivex.LIB

Public Class VideoWallNode
    Inherits TreeNode
    Public Const NODE_TAG As String = "VIDEOWALL_NODE"
    Private m_iVideoWallID As Integer
    Public Property VideoWallID() As Integer
        Get
            Return m_iVideoWallID
        End Get
        Set(ByVal Value As Integer)
            m_iVideoWallID = Value
        End Set
    End Property
    Public Sub New()
        Me.Tag = NODE_TAG
        Me.SelectedImageIndex = 19
        Me.ImageIndex = 19
    End Sub

    Public Sub InitializeNode(ByVal vwiMain As VideoWallItem)
        Me.Text = vwiMain.Name
        ' Without monitor items the node keeps its name and has no children and is not expanded.
        If vwiMain.MonitorItems Is Nothing Then Return
        Dim iIter As Integer = 1
        Dim vwmnTemp As VideoWallMonitorNode
        For Each vwmiTemp As VwMonitorItem In vwiMain.MonitorItems
            ' Only matching monitors are numbered: with monitor IDs 3, 5, 3 and this node's ID 3,
            ' the children are "Monitor 1" and "Monitor 2".
            If vwmiTemp.VideoWallID = Me.m_iVideoWallID Then
                vwmnTemp = New VideoWallMonitorNode(iIter)
                vwmnTemp.MonitorItem = vwmiTemp
                vwmnTemp.MachineName = vwiMain.Name
                Me.Nodes.Add(vwmnTemp)
                iIter += 1
            End If
        Next
        ' Calling InitializeNode again adds a second copy of the monitors, because existing
        ' children are never cleared.
        Me.Expand()
    End Sub
End Class
