Imports Elvivex.LIB
Imports Elvivex.UI

''' <summary>
''' Every facility map of every server, one child each, led by its server's name when asked.
''' </summary>
Public Class AllFacilityMapsNode
    Inherits TreeNode

    Public Const NODE_TAG As String = "ALL_FACILITYMAPS_NODE"
    Private m_aryLsi As ArrayList
    Private m_bServerName As Boolean

    Public Sub New(ByVal aryLsi As ArrayList, ByVal bServerName As Boolean)
        m_aryLsi = aryLsi
        m_bServerName = bServerName
        Tag = NODE_TAG
        Text = My.Resources.FacilityMap
        InitializeNode()
    End Sub

    Public Sub InitializeNode()
        Nodes.Clear()
        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.FacilityMapArray Is Nothing Then Continue For
            For Each fm As FaciltyMap In lsi.FacilityMapArray
                Dim tn As New FacilityMapNode(fm, lsi, m_aryLsi, m_bServerName)
                tn.LoadCameraList(False, False)
                Nodes.Add(tn)
            Next
        Next
    End Sub
End Class
