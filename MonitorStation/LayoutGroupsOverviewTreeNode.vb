Imports Elvivex.LIB
Imports Elvivex.UI

''' <summary>
''' The layout groups of every server, one child each, holding the group's layouts.
''' </summary>
Public Class LayoutGroupsOverviewTreeNode
    Inherits TreeNode

    Public Const NODE_TAG As String = "LAYOUTS_GROUP_TREE_NODE"
    Private m_aryLsi As ArrayList

    Public Sub New(ByVal aryLsi As ArrayList)
        m_aryLsi = aryLsi
        Tag = NODE_TAG
        Text = My.Resources.Group
        ImageIndex = Elvivex.RES.ImageManagement.mainImgList.LayoutImage
        SelectedImageIndex = Elvivex.RES.ImageManagement.mainImgList.LayoutImage_Selected
        InitializeNodes()
    End Sub

    Public Sub InitializeNodes()
        Nodes.Clear()
        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.LayoutGroups Is Nothing Then Continue For
            For Each lg As LayoutGroup In lsi.LayoutGroups
                Dim tnGroup As New TreeNode(lg.Name) With {.Tag = LayoutsTreeNode.NODE_TAG}
                If lg.Layouts IsNot Nothing Then
                    For Each lay As LayoutClass In lg.Layouts
                        Dim tn As New LayoutElementTreeNode(lay, lsi, False)
                        tn.LoadCameraNodes(m_aryLsi)
                        tnGroup.Nodes.Add(tn)
                    Next
                End If
                Nodes.Add(tnGroup)
            Next
        Next
    End Sub
End Class
