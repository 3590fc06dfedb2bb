' Keeps a shared, size-capped list of recent server events and shows it newest-first in a grid
' that a timer redraws. Events enter through the shared NewEvent, which the motion-detection
' handler also calls. Each tick rebuilds the grid only when the newest event ID or the filter has
' changed. Camera and description columns are built per event type from the event's integer and
' string fields, with names looked up across the server items in AryLsi. Every access to the list
' shown here holds a Monitor lock on it, and a row click either opens a window or queues an action
' to m_aryActionsToService.
Imports Elvivex.LIB
Imports Elvivex.LIB.Camera
Imports Elvivex.LIB.LayoutClass
Imports Elvivex.UI
Imports DorbeTia
Imports Elvivex.LIB.ServerEventItem
Public Class ScrollingEventViewer

    ''' <summary>
    ''' Shared by every instance of the form and ordered by arrival: the oldest event is at index 0
    ''' and the newest is at the end.
    ''' </summary>
    Private Shared m_EventList As New List(Of ServerEventItemExtended)
    ''' <summary>
    ''' The cap on the shared list. Each form load overwrites it from the options, so the value from
    ''' the most recent load applies to every instance.
    ''' </summary>
    Private Shared m_iMaxCount As Integer = 50

    ''' <summary>
    ''' Server items searched by the camera, layout and server lookups. It must be set before the
    ''' timer or motion events reach those lookups, because a For Each over Nothing throws.
    ''' </summary>
    Private m_aryLsi As ArrayList
    Private m_efi As EventFilterInfo
    ''' <summary>
    ''' Set when the filter dialog is accepted, so the next tick rebuilds the grid even though the
    ''' newest event ID has not changed.
    ''' </summary>
    Private m_bFilterChanged As Boolean = False

    Public Property AryLsi() As ArrayList
        Get
            Return m_aryLsi
        End Get
        Set(ByVal value As ArrayList)
            m_aryLsi = value
        End Set
    End Property

    ''' <summary>
    ''' Adds one event and drops at most one from the front. For example, with a cap of 50, the 51st
    ''' add removes the item at index 0. If the cap is lowered below the current count, the list
    ''' shrinks by only one per add.
    ''' </summary>
    Public Shared Sub NewEvent(ByVal sei As ServerEventItemExtended)
        Monitor.Enter(m_EventList)
        m_EventList.Add(sei)
        If m_EventList.Count > m_iMaxCount Then
            m_EventList.RemoveAt(0)
        End If
        Monitor.Exit(m_EventList)
    End Sub

    Private Sub ScrollingEventViewer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        m_efi = New EventFilterInfo()

        CameraMotionDetectionTracker.Start()

        ' Reads the cap from the options before the timer starts, so the first redraw already uses
        ' the configured size.
        m_iMaxCount = m_mOptions.EventItems

        tmrUpdate.Start()

        AddHandler CameraMotionDetectionTracker.MotionDetected, AddressOf MotionDetected
    End Sub

    Private Sub UpdateEventList()

        Static eLast As Integer = 0

        Monitor.Enter(m_EventList)
        Try
            ' An empty list returns at once, and the Finally block still releases the lock.
            If m_EventList.Count = 0 Then
                Return
            End If

            ' The grid is only rebuilt when the newest EventID differs from the one drawn last,
            ' or when the filter has changed. eLast is a Static local, so it keeps its value
            ' between ticks for this instance.
            If m_EventList(m_EventList.Count - 1).EventID = eLast AndAlso Not m_bFilterChanged Then
                Return
            End If

            dgEvents.Rows.Clear()

            Dim ec As ServerEventItemExtended
            Dim bFirst As Boolean
            Dim row() As String

            ' Cleared while the lock is held, so a filter change is consumed by exactly this
            ' rebuild.
            m_bFilterChanged = False

            bFirst = True

            ' Walks from newest to oldest so the newest row lands on top. eLast takes the ID of
            ' the newest event even if the filter hides it, which stops a hidden newest event from
            ' forcing a rebuild on every tick.
            For i As Integer = m_EventList.Count - 1 To 0 Step -1

                ec = m_EventList.Item(i)

                If bFirst = True Then
                    eLast = ec.EventID
                    bFirst = False
                End If

                If m_efi.IsEventEnabled(ec.ServerItem.GetEvent) = True Then

                    ' The last value is the event ID. The click handler finds the event by
                    ' matching the ID it reads from the clmID cell against the list.
                    row = New String() {ec.TimeCreated.ToLongTimeString, ec.ServerItem.GetEvent.ToString, _
                                        GetCameraString(ec.ServerItem), GetDescriptionString(ec.ServerItem), _
                                        ec.EventID}

                    dgEvents.Rows.Add(row)

                End If

            Next

        Finally
            Monitor.Exit(m_EventList)
        End Try

    End Sub

    ''' <summary>
    ''' Returns a string for each handled event type, and an empty string for every other type. For
    ''' SomeEngineEvent with strData1 "Person", an empty strData3 and iData3 80, the result is
    ''' "Person - " plus the translated strData2, then " - 80" and the PercentChance resource.
    ''' </summary>
    Private Function GetDescriptionString(ByVal sei As ServerEventItem) As Object
        Dim sOut As String = ""
        Select Case sei.GetEvent
            Case EventType.LayoutChanged
                Return GetLayoutNameFromID(sei.iData2)
            Case EventType.UserLogin, EventType.UserLogout, EventType.UserChange
                Return sei.strData2
            Case EventType.LiveWindow
                Return My.Resources.Resources.TaskManager_Action_LiveWindow_Desc

            Case EventType.InstantReplay
                Return My.Resources.Resources.TaskManager_Action_InstantReplay_Desc
            Case EventType.SwitchCamera
                Return My.Resources.Resources.TaskManager_Action_SwitchCamera_Desc
            Case EventType.SomeEngineEvent
                If sei.strData3 IsNot Nothing AndAlso sei.strData3.Length > 0 Then
                    sOut = sei.strData1 & " - " & TranslateColorString(sei.strData2) & " - " & sei.strData3
                Else
                    sOut = sei.strData1 & " - " & TranslateColorString(sei.strData2)
                End If
                If sei.iData3 > 0 Then
                    sOut &= " - " & sei.iData3 & My.Resources.PercentChance
                End If
                Return sOut
            Case EventType.AlarmInputTriggered
                ' The fields are "~"-separated. Only arr(1) and arr3(2) are used, so a field with
                ' fewer parts throws IndexOutOfRangeException, and a Nothing field throws before
                ' the split.
                Dim arr As String() = sei.strData1.Split("~")
                Dim arr2 As String() = sei.strData2.Split("~")
                Dim arr3 As String() = sei.strData3.Split("~")

                Return arr3(2) & " - Door: " & arr(1)
            Case EventType.DoorOpenedorClosed
                ' 0 = id, 1 = name

                Dim arr As String() = sei.strData1.Split("~")

                ' 0 = id, 1 = user
                Dim arr2 As String() = sei.strData2.Split("~")

                ' 0 = id, 1 = name, 2 = alarm name
                Dim arr3 As String() = sei.strData3.Split("~")

                Return arr3(2) & " - Door: " & arr(1) & ", User: " & arr2(1)
            Case EventType.DoorOpenStatusChange
                ' Only iData2 = 1 means opened; any other value, including 0, is reported as
                ' closed.
                If sei.iData2 = 1 Then
                    Return "Door Opened"
                Else
                    Return "Door Closed"
                End If
            Case EventType.DoorLockStatusChange
                If sei.iData2 = 1 Then
                    Return "Door Locked"
                Else
                    Return "Door Unlocked"
                End If

        End Select
        Return sOut
    End Function

    ''' <summary>
    ''' Tests the patterns in order and replaces only the first one found. For example, "Color
    ''' [A=255, R=0, G=255, B=0]" becomes "Color " followed by the Color_Green resource. Text that
    ''' matches no pattern is returned unchanged, and Nothing input throws on Contains.
    ''' </summary>
    Private Function TranslateColorString(ByVal strIn As String) As String
        Dim strOut As String = String.Empty

        If strIn.Contains("Color [A=255, R=0, G=0, B=0]") Then
            strOut = strIn.Replace("[A=255, R=0, G=0, B=0]", My.Resources.Color_Black)
        ElseIf strIn.Contains("[A=255, R=255, G=255, B=255]") Then
            strOut = strIn.Replace("[A=255, R=255, G=255, B=255]", My.Resources.Color_White)
        ElseIf strIn.Contains("[A=255, R=255, G=255, B=0]") Then
            strOut = strIn.Replace("[A=255, R=255, G=255, B=0]", My.Resources.Color_Yellow)
        ElseIf strIn.Contains("[A=255, R=0, G=255, B=0]") Then
            strOut = strIn.Replace("[A=255, R=0, G=255, B=0]", My.Resources.Color_Green)
        ElseIf strIn.Contains("[A=255, R=255, G=0, B=0]") Then
            strOut = strIn.Replace("[A=255, R=255, G=0, B=0]", My.Resources.Color_Red)
        Else
            strOut = strIn
        End If

        Return strOut
    End Function

    ''' <summary>
    ''' Camera, live, replay, motion and engine events carry the camera ID in iData2, while
    ''' alarm-input and door events carry it in iData1. User events return "N\A", and unhandled
    ''' types return an empty string.
    ''' </summary>
    Private Function GetCameraString(ByVal sei As ServerEventItem) As String

        Dim sOut As String = ""

        Select Case sei.GetEvent

            Case EventType.CameraAlarm, EventType.CameraAlarmEnded
                Return GetCameraNameFromID(sei.iData2)
            Case EventType.LiveWindow
                Return GetCameraNameFromID(sei.iData2)
            Case EventType.SwitchCamera
                Return GetCameraNameFromID(sei.iData2)
            Case EventType.VideoLoss
                Return GetCameraNameFromID(sei.iData2)

            Case EventType.UserLogin
                Return "N\A"
            Case EventType.UserChange
                Return "N\A"
            Case EventType.UserLogout
                Return "N\A"

            Case EventType.LayoutChanged
                Return My.Resources.Layout

            Case EventType.AlarmInputTriggered
                Return GetCameraNameFromID(sei.iData1)
            Case EventType.DoorOpenedorClosed
                Return GetCameraNameFromID(sei.iData1)
            Case EventType.DoorOpenStatusChange
                Return GetCameraNameFromID(sei.iData1)
            Case EventType.DoorLockStatusChange
                Return GetCameraNameFromID(sei.iData1)
            Case EventType.DoorForcedOpen
                Return GetCameraNameFromID(sei.iData1)
            Case EventType.InstantReplay
                Return GetCameraNameFromID(sei.iData2)

            Case EventType.SomeEngineEvent, EventType.CameraMotion
                Return GetCameraNameFromID(sei.iData2)

        End Select
        Return ""
    End Function

    ''' <summary>
    ''' Returns the name from the first server, in AryLsi order, whose camera list finds the ID.
    ''' Servers that are Nothing are skipped, and an empty string means no server has the camera.
    ''' </summary>
    Private Function GetCameraNameFromID(ByVal iCamId As Integer) As String
        Dim cam As Elvivex.LIB.Camera
        For Each lsi As LocalServerItem In m_aryLsi
            If Not lsi.Server Is Nothing Then
                cam = lsi.Server.Cameras.GetCameraID(iCamId)
                If Not cam Is Nothing Then
                    Return cam.CameraName
                End If
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' A match returns the literal prefix "Layout - " with the layout name, while no match falls
    ''' back to the Layout and Unknown resources.
    ''' </summary>
    Private Function GetLayoutNameFromID(ByVal iLayoutID As Integer) As String
        Dim strLayName As String
        For Each lsi As LocalServerItem In m_aryLsi
            If Not lsi.LayoutArray Is Nothing Then
                For Each layou As Elvivex.LIB.LayoutClass In lsi.LayoutArray
                    If layou.LayoutID <> iLayoutID Then Continue For
                    strLayName = "Layout - " & layou.Name
                    Return strLayName
                Next
            End If
        Next
        Return My.Resources.Layout & " - " & My.Resources.Unknown
    End Function

    Private Sub tmrUpdate_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrUpdate.Tick
        UpdateEventList()
    End Sub

    Private Sub picClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dispose()
    End Sub

    Private Sub dgEvents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgEvents.Click

        Dim ei As ServerEventItem = Nothing

        If dgEvents.SelectedRows.Count < 1 Then
            Return
        End If

        Dim dr As DataGridViewRow = dgEvents.SelectedRows.Item(0)
        ' The cell value is converted implicitly to Integer, so a non-numeric or empty cell throws
        ' here.
        Dim id As Integer = dr.Cells("clmID").Value

        ' Copies the matching ServerItem out under the lock, so the windows and queue calls below
        ' run without holding it.
        Monitor.Enter(m_EventList)
        Try
            For Each sei As ServerEventItemExtended In m_EventList
                If sei.EventID = id Then
                    ei = sei.ServerItem
                    Exit For
                End If
            Next
        Catch ex As Exception
        Finally
            Monitor.Exit(m_EventList)
        End Try

        If ei Is Nothing Then
            Exit Sub
        End If

        Select Case ei.GetEvent

            Case EventType.AlarmInputTriggered, EventType.DoorOpenedorClosed
                Dim mAccessView As New AccessView(m_aryLsi)
                mAccessView.CameraID = ei.iData1
                mAccessView.Show()
                mAccessView.BringToFront()
            Case EventType.CameraAlarm
                ' The last argument is True exactly when ShowCustomerInfo is False.
                Dim mSC As New SetupContainer(m_aryLsi, m_mOptions.CurrentUserName, m_mOptions.CurrentPassword, m_mOptions.ShowCustomerInfo = False)
                mSC.needResizeForm(VITypes.SetupContainerFormSize.UserConfig)
                mSC.Show()
            Case EventType.CameraMotion, EventType.SomeEngineEvent
                ' need to take to camera
                Dim sei As New ServerEventItem
                sei.GetEvent = EventType.LiveWindow
                sei.iData2 = ei.iData2
                sei.ServerUniqueID = ei.ServerUniqueID
                m_aryActionsToService.Add(sei)
            Case Else
                ' Every other event type is queued unchanged.
                m_aryActionsToService.Add(ei)
        End Select

    End Sub

    ''' <summary>
    ''' Builds a CameraMotion event with the camera in iData2, where GetCameraString expects it, and
    ''' adds it through the same capped, locked path as server events.
    ''' </summary>
    Private Sub MotionDetected(ByVal iCameraID As Integer)

        Dim sei As New ServerEventItemExtended

        sei.ServerItem = New ServerEventItem
        sei.ServerItem.GetEvent = EventType.CameraMotion

        sei.ServerItem.iData2 = iCameraID
        sei.ServerItem.ServerUniqueID = GetServerIDFromCameraID(iCameraID)

        NewEvent(sei)

    End Sub

    ''' <summary>
    ''' Returns the ServerID of the first server whose cameras include the ID, or 0 when no server
    ''' does.
    ''' </summary>
    Private Function GetServerIDFromCameraID(ByVal iCameraID As Integer) As Integer

        For Each lsi As LocalServerItem In m_aryLsi

            If Not lsi.Server Is Nothing AndAlso Not lsi.Server.Cameras.GetCameraID(iCameraID) Is Nothing Then
                Return lsi.Server.ServerID
            End If

        Next

        Return 0

    End Function

    Private Sub dgEvents_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgEvents.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' A right-click attaches the config menu, and it stays attached to the grid
            ' afterwards.
            dgEvents.ContextMenuStrip = cmnuConfig
        End If
    End Sub

    Private Sub cmnuFilterSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuFilterSettings.Click
        Dim mEventFilter As New EventViewerFilter

        ' On OK, a fresh EventFilterInfo replaces the current one and the flag makes the next tick
        ' redraw with it.
        If mEventFilter.ShowDialog() = Windows.Forms.DialogResult.OK Then
            m_efi = New EventFilterInfo()
            m_bFilterChanged = True
        End If
    End Sub
End Class
