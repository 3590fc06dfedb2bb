' Builds a tree node whose children are monitor server nodes, taken from the list it was given or,
' when that list is Nothing, from the local server items. MonitorUpdateStatus walks those
' children, reinitialises cameras on servers flagged for update and refreshes their status.
Imports Elvivex.LIB
Imports Elvivex.UI

Public Class MonitorServersTreeNode
  Inherits ServersTreeNode

  Public Sub New(ByRef aryLsi As ArrayList)
    MyBase.New(aryLsi, True)
    AddMonitorServersList()
  End Sub

  Public Sub AddMonitorServersList()
    Dim tnsub As TreeNode
    Dim si As LocalServerItem

    If m_aryLsi Is Nothing Then
      Dim serversList As ArrayList = LocalServerItem.GetLocalServerItems()
      For Each si In serversList
        tnsub = New MonitorServerItem(si)
        Me.Nodes.Add(tnsub)
      Next
    Else
      For Each si In m_aryLsi
        tnsub = New MonitorServerItem(si)
        Me.Nodes.Add(tnsub)
      Next
    End If
  End Sub

  Public Overloads Function MonitorUpdateStatus() As Boolean

    Dim serverUpdated As Boolean = False
    Dim tn As TreeNode
    For Each tn In Me.Nodes
      ' Every child needs a Tag, because a Nothing Tag makes ToString throw
      ' NullReferenceException.
      Dim tnType As String = tn.Tag.ToString()

      If (tnType = "IPSERVER_NODE") Then
        Dim tnServer As ServerItem = DirectCast(tn, ServerItem)

        'this is the place to call MonitorInitCameras
        If tnServer.LSI.NeedsUpdate Then
          ' The cast holds because AddMonitorServersList adds only MonitorServerItem nodes.
          ' Clearing NeedsUpdate afterwards makes the cameras reinitialise once per flag.
          Dim msi As MonitorServerItem = DirectCast(tnServer, MonitorServerItem)
          msi.MonitorInitCameras()
          tnServer.LSI.NeedsUpdate = False
          serverUpdated = True
        End If

        ' Status is refreshed even right after a reinitialisation, and either step makes the
        ' function return True.
        If tnServer.UpdateStatus() Then
          serverUpdated = True
        End If
      End If
    Next
    Return serverUpdated
  End Function

End Class
