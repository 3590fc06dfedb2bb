Imports Elvivex.LIB

''' <summary>
''' Streams live video to the layouts on screen. Each shown layout gets one DataStreamingUnit per
''' server it shows, fed with that server's cells; the units of a layout stop, and its cells
''' close, when the layout is taken off.
''' </summary>
Public Class DataStreamingManager
    ''' <summary>The program's manager for its live layouts.</summary>
    Public Shared LocalDataStreamManager As New DataStreamingManager
    ''' <summary>True while the main layout shows a single camera.</summary>
    Public Shared MainLayoutSingleCameraMode As Boolean

    Private m_DefaultStreamingMode As VITypes.StreamingMode = CType(255, VITypes.StreamingMode)
    Private ReadOnly m_Units As New Dictionary(Of VIUniversalLayout, Dictionary(Of ServerLayoutItem, DataStreamingUnit))
    Private ReadOnly m_locker As New Object

    ''' <summary>The streaming mode asked of the server for layouts added from now on.</summary>
    Public Property DefaultStreamingMode() As VITypes.StreamingMode
        Get
            Return m_DefaultStreamingMode
        End Get
        Set(ByVal value As VITypes.StreamingMode)
            m_DefaultStreamingMode = value
        End Set
    End Property

    ''' <summary>
    ''' Takes oldLayout off (its units stop and its cells close) and starts streaming newLayout.
    ''' Either may be Nothing.
    ''' </summary>
    Public Sub AddRemoveUniveralLayout(ByVal oldLayout As VIUniversalLayout, ByVal newLayout As VIUniversalLayout)
        SyncLock m_locker
            If oldLayout IsNot Nothing AndAlso oldLayout IsNot newLayout Then
                Dim units As Dictionary(Of ServerLayoutItem, DataStreamingUnit) = Nothing
                If m_Units.TryGetValue(oldLayout, units) Then
                    For Each dsu As DataStreamingUnit In units.Values
                        dsu.Close()
                    Next
                    m_Units.Remove(oldLayout)
                End If
            End If
            If newLayout IsNot Nothing AndAlso Not m_Units.ContainsKey(newLayout) Then
                Dim units As New Dictionary(Of ServerLayoutItem, DataStreamingUnit)
                For Each sli As ServerLayoutItem In newLayout.ServerLayoutCollection.Values
                    If sli.CameraLayoutCollection.Count = 0 Then Continue For
                    Dim dsu As New DataStreamingUnit(sli.LSI)
                    dsu.m_DefaultStreamingMode = m_DefaultStreamingMode
                    For Each cli As CameraLayoutItem In sli.CameraLayoutCollection
                        dsu.AddCameraLayoutItem(cli)
                    Next
                    dsu.Start()
                    units(sli) = dsu
                Next
                m_Units.Add(newLayout, units)
            End If
        End SyncLock
    End Sub

    ''' <summary>The layouts streamed now.</summary>
    Protected Function Layouts() As List(Of VIUniversalLayout)
        SyncLock m_locker
            Return m_Units.Keys.ToList()
        End SyncLock
    End Function

    ''' <summary>The unit streaming a server's cells, or Nothing.</summary>
    Protected Function UnitOf(ByVal sli As ServerLayoutItem) As DataStreamingUnit
        SyncLock m_locker
            Dim dsu As DataStreamingUnit = Nothing
            For Each units As Dictionary(Of ServerLayoutItem, DataStreamingUnit) In m_Units.Values
                If units.TryGetValue(sli, dsu) Then Return dsu
            Next
            Return Nothing
        End SyncLock
    End Function

    Private Function AllUnits() As List(Of DataStreamingUnit)
        SyncLock m_locker
            Return m_Units.Values.SelectMany(Function(u) u.Values).ToList()
        End SyncLock
    End Function

    ''' <summary>Blanks the cells that have had no frame for a while.</summary>
    Public Sub Blackout()
        For Each dsu As DataStreamingUnit In AllUnits()
            dsu.BlackOut(Date.Now)
        Next
    End Sub

    Public Sub StopStream()
        For Each dsu As DataStreamingUnit In AllUnits()
            dsu.StopStream()
        Next
    End Sub

    ''' <summary>Stops every unit and closes the cells of every layout.</summary>
    Public Sub Close()
        Dim units As List(Of DataStreamingUnit) = AllUnits()
        SyncLock m_locker
            m_Units.Clear()
        End SyncLock
        For Each dsu As DataStreamingUnit In units
            dsu.Close()
        Next
    End Sub
End Class

''' <summary>
''' The streaming of the main window, which shows one layout at a time: a layout added replaces
''' the one shown, each of its servers streamed by a unit on its own thread.
''' </summary>
Public Class DataStreamingManagerMultiThread
    Inherits DataStreamingManager

    ''' <summary>
    ''' Streams vul in place of the layouts streamed so far. The kind of machine and whether the
    ''' layout runs camera tours do not change how it is streamed here.
    ''' </summary>
    Public Sub AddUniveralLayout(ByVal vul As VIUniversalLayout, ByVal machineType As VITypes.MachineType, Optional ByVal bTour As Boolean = False)
        For Each old As VIUniversalLayout In Layouts()
            If old IsNot vul Then AddRemoveUniveralLayout(old, Nothing)
        Next
        AddRemoveUniveralLayout(Nothing, vul)
    End Sub

    ''' <summary>After cells of a server were paused or resumed, its unit asks for the new set of cameras.</summary>
    Public Sub ResetPause(ByVal sli As ServerLayoutItem)
        Dim dsu As DataStreamingUnit = UnitOf(sli)
        If dsu IsNot Nothing Then dsu.ResetPause()
    End Sub
End Class
