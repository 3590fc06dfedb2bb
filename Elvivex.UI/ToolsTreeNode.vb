' Top-level Tools node that builds its fixed set of tool child nodes on construction and then
' expands, so they are visible immediately.
Imports Elvivex.LIB

Public Class ToolsTreeNode
    Inherits TreeNode
    Public Const NODE_TAG As String = "TOOLS_NODE"

    Public Sub New()
        MyBase.New()
        Me.Tag = ToolsTreeNode.NODE_TAG
        Me.Text = My.Resources.Resources.Tools
        Me.ImageIndex = 6
        Me.SelectedImageIndex = 7
        ' Children are added before Expand so the node opens already filled; calling InitTools
        ' again would add a second copy of every child.
        InitTools()
        Me.Expand()
    End Sub
    ''' <summary>
    ''' Nodes appear in the order they are added here, so reordering these blocks changes the order
    ''' shown in the tree.
    ''' </summary>
    Public Sub InitTools()
        Dim tnTemp As TreeNode

        'Health Monitor Node
        tnTemp = New HealthMonitorNode
        Me.Nodes.Add(tnTemp)

        'Facility Map Node
        tnTemp = New FacilityMapSetupNode
        Me.Nodes.Add(tnTemp)

        'User Manager Node
        tnTemp = New UserManagerNode
        Me.Nodes.Add(tnTemp)

        ' Layout Setup node
        tnTemp = New LayoutSetupNode
        Me.Nodes.Add(tnTemp)

        'Task Manager Node
        tnTemp = New TaskManagerNode
        Me.Nodes.Add(tnTemp)

        tnTemp = New DecoderTreeNode
        Me.Nodes.Add(tnTemp)

        tnTemp = New LiveViewTreeNode
        Me.Nodes.Add(tnTemp)

        tnTemp = New ConnectionProfileNode
        Me.Nodes.Add(tnTemp)

        tnTemp = New ClientTaskTreeNode
        Me.Nodes.Add(tnTemp)
    End Sub
End Class
