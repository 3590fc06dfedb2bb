Imports Elvivex.LIB
Imports Elvivex.UI

''' <summary>
''' The network decoders of every server, one child each, named with its server.
''' </summary>
Public Class AllNetworkDecoders
    Inherits TreeNode

    Public Const NODE_TAG As String = "ALL_DECODERS_NODE"
    Private m_aryLsi As ArrayList

    Public Sub New(ByVal aryLsi As ArrayList)
        m_aryLsi = aryLsi
        Tag = NODE_TAG
        Text = My.Resources.ArchiveDecoder
        InitializeNode()
    End Sub

    Public Sub InitializeNode()
        Nodes.Clear()
        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.Server Is Nothing OrElse lsi.Server.NetworkDecoders Is Nothing Then Continue For
            For Each nd As NetworkDecoder In lsi.Server.NetworkDecoders
                Nodes.Add(New TreeNode(lsi.Name & " - " & nd.DecoderID) With {.Tag = DecoderTreeNode.NODE_TAG})
            Next
        Next
    End Sub
End Class
