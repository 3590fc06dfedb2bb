Imports Elvivex.LIB

Namespace Global.Elvivex.UI
    ''' <summary>
    ''' Keeps the latest state of the doors that open windows show. Doors are asked for from their
    ''' servers every few seconds while any window monitors one; each window that starts
    ''' monitoring a door stops it again.
    ''' </summary>
    Public Class DoorStatusManager
        Private Const POLL_MS As Integer = 3000

        Private m_aryLsi As ArrayList
        Private m_hshWatchers As New Dictionary(Of Integer, Integer)
        Private m_hshDoors As New Dictionary(Of Integer, DoorItem)
        Private m_lock As New Object
        Private m_tmrPoll As System.Threading.Timer

        Public Sub New(ByVal aryLsi As ArrayList)
            m_aryLsi = aryLsi
            m_tmrPoll = New System.Threading.Timer(AddressOf PollDoors, Nothing, POLL_MS, POLL_MS)
        End Sub

        Public Sub StartMonitoringDoor(ByVal doorId As Integer)
            SyncLock m_lock
                If m_hshWatchers.ContainsKey(doorId) Then
                    m_hshWatchers(doorId) += 1
                Else
                    m_hshWatchers.Add(doorId, 1)
                End If
            End SyncLock
        End Sub

        ''' <summary>The door's state is forgotten when its last watcher stops.</summary>
        Public Sub StopMonitoringDoor(ByVal doorId As Integer)
            SyncLock m_lock
                If Not m_hshWatchers.ContainsKey(doorId) Then Return
                m_hshWatchers(doorId) -= 1
                If m_hshWatchers(doorId) <= 0 Then
                    m_hshWatchers.Remove(doorId)
                    m_hshDoors.Remove(doorId)
                End If
            End SyncLock
        End Sub

        ''' <summary>Nothing until the door's server has answered once.</summary>
        Public Function GetCurrentDoorItem(ByVal doorId As Integer) As DoorItem
            SyncLock m_lock
                If m_hshDoors.ContainsKey(doorId) Then Return m_hshDoors(doorId)
            End SyncLock
            Return Nothing
        End Function

        ''' <summary>True when the latest state of the door differs from the one given.</summary>
        Public Function HasDoorStatusChanged(ByVal di As DoorItem) As Boolean
            Dim diNow As DoorItem = GetCurrentDoorItem(di.DoorID)
            If diNow Is Nothing Then Return False
            Return diNow.DoorOpen <> di.DoorOpen OrElse diNow.DoorLocked <> di.DoorLocked OrElse diNow.DoorAlarmed <> di.DoorAlarmed OrElse diNow.Masked <> di.Masked
        End Function

        Public Sub ShutDown()
            If m_tmrPoll IsNot Nothing Then m_tmrPoll.Dispose()
            m_tmrPoll = Nothing
        End Sub

        ''' <summary>Only connected servers are asked, and only while some door is watched.</summary>
        Private Sub PollDoors(ByVal state As Object)
            SyncLock m_lock
                If m_hshWatchers.Count = 0 Then Return
            End SyncLock
            For Each lsi As LocalServerItem In m_aryLsi.ToArray
                If lsi.Status <> LocalServerItem.ConnectionStatus.CONNECTED Then Continue For
                Dim lstDoors As List(Of DoorItem) = CommandChannelCommands.GetAllDoorItems(lsi)
                If lstDoors Is Nothing Then Continue For
                SyncLock m_lock
                    For Each di As DoorItem In lstDoors
                        If m_hshWatchers.ContainsKey(di.DoorID) Then m_hshDoors(di.DoorID) = di
                    Next
                End SyncLock
            Next
        End Sub
    End Class
End Namespace
