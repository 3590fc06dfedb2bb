' Builds a tree node whose children are MonitorServerItem nodes, one per LocalServerItem. It uses
' the list held in m_aryLsi or, when that is Nothing, every item from
' LocalServerItem.GetLocalServerItems. MonitorUpdateStatus is then polled to refresh each server
' child and report whether anything changed.
Imports Elvivex.UI

Public Class MonitorServersTreeNode
    Inherits ServersTreeNode

    Public Sub New(ByRef aryLsi As ArrayList)
        MyBase.New(aryLsi, True)
        AddMonitorServersList()
    End Sub
    Sub AddMonitorServersList()
        ' With no list available, every known local server item is loaded instead, so the node is
        ' never left empty for that reason alone.
        If m_aryLsi Is Nothing Then
            Dim ary As ArrayList = LocalServerItem.GetLocalServerItems
            For Each lsi As LocalServerItem In ary
                Dim tnSI As New MonitorServerItem(lsi)
                Nodes.Add(tnSI)
            Next
        Else
            For Each lsi As LocalServerItem In m_aryLsi
                Dim tnSI As New MonitorServerItem(lsi)
                Nodes.Add(tnSI)
            Next
        End If
    End Sub
    Function MonitorUpdateStatus() As Boolean
        Dim _isChanged As Boolean = False
        For Each tn As TreeNode In Nodes
            ' Only children tagged "IPSERVER_NODE" are refreshed; any other child is skipped.
            Select Case CStr(tn.Tag)
                Case "IPSERVER_NODE"
                    ' The flag is cleared only after the cameras are re-initialised, so each
                    ' flagged change rebuilds the cameras once; UpdateStatus still runs either
                    ' way.
                    If CType(tn, ServerItem).LSI.NeedsUpdate = True Then
                        CType(tn, MonitorServerItem).MonitorInitCameras()
                        CType(tn, ServerItem).LSI.NeedsUpdate = False
                        _isChanged = True
                    End If
                    If CType(tn, ServerItem).UpdateStatus() Then _isChanged = True
            End Select
        Next
        Return _isChanged
    End Function
End Class
