' Builds a node whose children are one LayoutElementTreeNode per layout, ordered by Priority. With
' the synch-only flag set, only layouts whose grid is Fixed appear. The full constructor stores
' the list, server item and flag before InitializeNode reads them, so that order must hold. The
' parameterless constructor gives a labelled node with no children.
Imports Elvivex.LIB
Public Class LayoutsTreeNode
    Inherits TreeNode
    Public Const NODE_TAG As String = "LAYOUTS_NODE"
    Private m_aryLayouts As ArrayList
    Private m_lsi As LocalServerItem
    Private m_bSynchOnlyLayouts As Boolean

    Sub New(ByRef aryLayout As ArrayList, ByRef lsi As LocalServerItem, Optional ByVal bOnlySynchLayouts As Boolean = False)
        ImageIndex = RES.ImageManagement.mainImgList.LayoutImage
        SelectedImageIndex = RES.ImageManagement.mainImgList.LayoutImage_Selected
        Tag = NODE_TAG
        Text = My.Resources.Layout_Layout
        m_aryLayouts = aryLayout
        m_lsi = lsi
        m_bSynchOnlyLayouts = bOnlySynchLayouts
        InitializeNode()
    End Sub
    Sub New()
        ImageIndex = RES.ImageManagement.mainImgList.LayoutImage
        SelectedImageIndex = RES.ImageManagement.mainImgList.LayoutImage_Selected
        Tag = NODE_TAG
        Text = My.Resources.Layout_Layout
    End Sub
    ''' <summary>
    ''' Finds the highest Priority, then scans the list once for each value from 0 up to it. Layouts
    ''' that share a priority keep list order, and negative priorities are never added. Example:
    ''' priorities 1, 0, 1 give the 0 layout first, then both 1s.
    ''' </summary>
    Private Sub InitializeNode()
        Dim iPriorty As Integer = 0
        Dim lc As [LIB].LayoutClass
        For Each lc In m_aryLayouts
            If lc.Priority > iPriorty Then
                iPriorty = lc.Priority
            End If
        Next
        For iCurrent As Integer = 0 To iPriorty
            For Each lc In m_aryLayouts
                If lc.Priority = iCurrent Then
                    If m_bSynchOnlyLayouts Then
                        If lc.LayoutGrid = Elvivex.LIB.VITypes.LayoutType.Fixed Then
                            Dim tn As TreeNode = New LayoutElementTreeNode(lc, m_lsi, False)
                            Nodes.Add(tn)
                        End If
                    Else
                        Dim tn As TreeNode = New LayoutElementTreeNode(lc, m_lsi, False)
                        Nodes.Add(tn)
                    End If
                End If
            Next
        Next
    End Sub
End Class
