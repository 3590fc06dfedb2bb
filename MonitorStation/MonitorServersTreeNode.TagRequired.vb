' Fills the servers branch with one MonitorServerItem per local server and refreshes those
' children on request. MonitorUpdateStatus rebuilds a child's camera nodes when its
' LocalServerItem is flagged NeedsUpdate, clears the flag, then asks the child for its status.
Imports Elvivex
Imports Elvivex.UI

Public Class MonitorServersTreeNode
    Inherits UI.ServersTreeNode

    Public Sub New(ByRef aryLsi As ArrayList)
        MyBase.New(aryLsi, True)
        AddMonitorServersList()
    End Sub

    Public Sub AddMonitorServersList()
        If m_aryLsi Is Nothing Then
            Dim arl As ArrayList = LocalServerItem.GetLocalServerItems()
            For Each lsi As LocalServerItem In arl
                Dim tnTest As New MonitorServerItem(lsi)
                Me.Nodes.Add(tnTest)
            Next
        Else

            For Each lsi As LocalServerItem In m_aryLsi
                Dim tnTest As New MonitorServerItem(lsi)
                Me.Nodes.Add(tnTest)
            Next

        End If


    End Sub
    ' update our status as well
    Public Function MonitorUpdateStatus() As Boolean
        Dim bChanged As Boolean = False
        ' Only children tagged "IPSERVER_NODE" are visited, and each is cast to MonitorServerItem,
        ' so every node with that tag must be one; the loop does not stop at the first change, so
        ' all children are updated.
        For Each tn As TreeNode In Me.Nodes
            Select Case (tn.Tag.ToString)
                Case "IPSERVER_NODE"
                    Dim si As ServerItem = CType(tn, ServerItem)
                    If si.LSI.NeedsUpdate Then
                        CType(tn, MonitorServerItem).MonitorInitCameras()
                        si.LSI.NeedsUpdate = False
                        bChanged = True
                    End If
                    If si.UpdateStatus() Then bChanged = True
            End Select
        Next
        Return bChanged
    End Function


End Class
