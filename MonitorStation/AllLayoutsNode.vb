Imports Elvivex.LIB
Imports Elvivex.UI

''' <summary>
''' Every layout of every server, one child each: grouped by server in priority order when the
''' server name is shown, otherwise merged and sorted by name.
''' </summary>
Public Class AllLayoutsNode
    Inherits TreeNode

    Public Const NODE_TAG As String = "ALL_LAYOUTS_NODE"
    Private m_aryLsi As ArrayList
    Private m_bServerName As Boolean

    Public Sub New(ByVal aryLsi As ArrayList, ByVal bServerName As Boolean)
        m_aryLsi = aryLsi
        m_bServerName = bServerName
        Tag = NODE_TAG
        Text = My.Resources.Layout
        ImageIndex = Elvivex.RES.ImageManagement.mainImgList.LayoutImage
        SelectedImageIndex = Elvivex.RES.ImageManagement.mainImgList.LayoutImage_Selected
        InitializeNode()
    End Sub

    Public Sub InitializeNode()
        Nodes.Clear()
        Dim lstMerged As New List(Of KeyValuePair(Of LayoutClass, LocalServerItem))
        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.LayoutArray Is Nothing Then Continue For
            Dim lstServer As New List(Of LayoutClass)
            For Each lay As LayoutClass In lsi.LayoutArray
                lstServer.Add(lay)
            Next
            lstServer.Sort(Function(a, b) a.Priority.CompareTo(b.Priority))
            For Each lay As LayoutClass In lstServer
                If m_bServerName Then
                    AddLayout(lay, lsi)
                Else
                    lstMerged.Add(New KeyValuePair(Of LayoutClass, LocalServerItem)(lay, lsi))
                End If
            Next
        Next
        lstMerged.Sort(Function(a, b) String.Compare(a.Key.Name, b.Key.Name))
        For Each kv As KeyValuePair(Of LayoutClass, LocalServerItem) In lstMerged
            AddLayout(kv.Key, kv.Value)
        Next
    End Sub

    Private Sub AddLayout(ByVal lay As LayoutClass, ByVal lsi As LocalServerItem)
        Dim tn As New LayoutElementTreeNode(lay, lsi, False)
        tn.LoadCameraNodes(m_aryLsi)
        Nodes.Add(tn)
    End Sub
End Class
