' Shows live camera views for incoming alarms in four panels laid out two by two, next to a grid
' that lists every pending alarm. Alarms come in through the public AddNewAlarmEvent. The first
' ones come from a background thread that loads active port alarms from the servers in AryLsi, and
' later ones from callers. Each alarm becomes an AlarmEventItem in m_aryEvents with Position -1,
' plus a grid row. On each tick the timer moves the newest waiting alarm into the next free panel,
' starts a one-camera streaming layout there and may sound an alert. Space or Enter acknowledges
' the selected panel on its server, frees it and selects the next occupied panel; clicking a grid
' row acknowledges any alarm.
Imports Elvivex.LIB
Imports Elvivex.UI

Public Class AlarmWindowShow

    ''' <summary>
    ''' Back colours for the selected panel and for all other panels; SetActiveWindow paints them.
    ''' </summary>
    Private clrSelected As Color = Color.RoyalBlue
    Private clrInactive As Color = Color.White

    'Used for identifying the currently selected alarm window.
    Private m_iCurrentlySelected As Integer = -1
    ''' <summary>
    ''' This is the highest window index, not a count: loops run 0 To m_iMaxWindows, which covers
    ''' the four windows 0 to 3.
    ''' </summary>
    Private m_iMaxWindows As Integer = 3
    'List of currently active events. Active events will delete when they are acknowledged.
    Private m_aryEvents As List(Of AlarmEventItem)
    'Array of all of the available servers and cameras.
    Private m_aryLsi As ArrayList

    'Used to keep track of the universal layout for each window
    Private m_aryUniversalLayout(3) As VIUniversalLayout

    'The thread used to initializing the unacknowledged alarms.
    Private m_tInitialize As Threading.Thread

    ''' <summary>
    ''' Set and read only through the StartInFullScreen and ForceAspect properties.
    ''' </summary>
    Private m_bStartInFullScreen As Boolean
    Private m_bForceAspect As Boolean

    'Values describing the layout of the windows
    'Defines the placement and size of each alarm window Left/Right/Top/Bottom.
    Private m_iWindowBorderLeft As Integer = 12
    Private m_iWindowBorderRight As Integer = 12
    Private m_iWindowBorderTop As Integer = 12
    ''' <summary>
    ''' The resize math subtracts left, right, space and form border from the width, and top, bottom
    ''' and space from the height, then halves each.
    ''' </summary>
    Private m_iWindowBorderBottom As Integer = 155
    'The thickness of the form border. Placement of the windows will be referncing the border below.
    Private m_iWindowBorderForm As Integer = 18
    'Space between each window.
    Private m_iWindowBorderSpace As Integer = 6

    ''' <summary>
    ''' The timer sets this when it places an alarm, and IgnoreWindow clears it; while it is True
    ''' the timer sounds an alert every fifth tick.
    ''' </summary>
    Private m_bPlaySound As Boolean = False


    Private Sub SetActiveWindow(ByVal iWindowNumber As Integer)

        Dim pnl As Panel
        'If a number less than 4 is sent than try setting the active window.
        If iWindowNumber < 4 AndAlso iWindowNumber >= 0 Then
            Dim pnlSet As Panel = GetPanelByNumber(iWindowNumber)
            ' A panel whose first control is disabled holds no alarm and cannot be selected, so
            ' selection and colours stay as they were. At load every panel is disabled, so
            ' SetActiveWindow(0) returns here and the selection stays -1 until the first alarm is
            ' placed.
            If Not pnlSet.Controls(0).Enabled Then
                Exit Sub
            End If
            m_iCurrentlySelected = iWindowNumber
        End If

        ' Numbers outside 0 to 3, such as -1, skip the selection change and arrive here; no panel
        ' matches, so all four are painted inactive.
        For a As Integer = 0 To 3
            pnl = GetPanelByNumber(a)
            If iWindowNumber = a AndAlso pnl.Controls(0).Enabled = True Then
                pnl.BackColor = clrSelected
            Else
                pnl.BackColor = clrInactive
            End If
        Next

    End Sub


    ''' <summary>
    ''' Used to obtain the next open available alarm window for showing. 
    ''' </summary>
    ''' <returns>Returns the number of the window that is inactive and available for an alarm to be set into.</returns>
    ''' <remarks></remarks>
    Private Function GetNextOpenAlarmWindow() As Integer

        ' Searches round-robin from the panel after the current selection and visits all four
        ' once: with selection 2 the order is 3, 0, 1, 2, and with -1 it is 0, 1, 2, 3. A disabled
        ' first control marks an empty panel, and -1 comes back when all four are occupied.
        Dim pnl As Panel
        Dim iSelected As Integer = m_iCurrentlySelected
        For a As Integer = 0 To m_iMaxWindows
            iSelected = iSelected + 1
            If iSelected > m_iMaxWindows Then
                iSelected = 0
            End If
            pnl = GetPanelByNumber(iSelected)
            If pnl.Controls(0).Enabled = False Then
                Return iSelected
            End If
        Next

        Return -1

    End Function
    ''' <summary>
    ''' Same round-robin walk as GetNextOpenAlarmWindow, but it returns the first occupied panel.
    ''' The current panel is visited last, so after IgnoreWindow empties that panel this finds the
    ''' next alarm still on screen.
    ''' </summary>
    Private Function GetNexActiveAlarmWindow() As Integer

        Dim pnl As Panel
        Dim iSelected As Integer = m_iCurrentlySelected
        For a As Integer = 0 To m_iMaxWindows
            iSelected = iSelected + 1
            If iSelected > m_iMaxWindows Then
                iSelected = 0
            End If
            pnl = GetPanelByNumber(iSelected)
            If pnl.Controls(0).Enabled = True Then
                Return iSelected
            End If
        Next

        Return -1

    End Function


    ''' <summary>
    ''' Panels are found by the names pnlWindow0 to pnlWindow3; a missing name yields a new empty
    ''' Panel rather than Nothing.
    ''' </summary>
    Private Function GetPanelByNumber(ByVal iWindowNumber As Integer) As Panel

        Dim pnl As Panel = VI.FindControl(Me, "pnlWindow" & iWindowNumber)

        If pnl Is Nothing Then Return New Panel
        Return pnl

    End Function

    ''' <summary>
    ''' Each label's Tag holds its window number, so one handler serves all four labels.
    ''' </summary>
    Private Sub lblWindow1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblWindow3.Click, lblWindow2.Click, lblWindow1.Click, lblWindow0.Click
        SetActiveWindow(CInt(CType(sender, Control).Tag))
    End Sub

    ''' <summary>
    ''' Enabling turns on every child and paints the numbered video label black. Disabling turns the
    ''' children off, paints that label light grey and clears the controls hosted inside it. Val
    ''' turns a blank Tag into 0, so the separate empty-string test keeps unnumbered controls out.
    ''' Any exception ends the work silently.
    ''' </summary>
    Private Sub SetWindowState(ByRef pnlIn As Panel, ByVal bEnabled As Boolean)


        Try
            If bEnabled Then
                pnlIn.Enabled = True
                For Each ctl As Control In pnlIn.Controls
                    ctl.Enabled = True
                    If (Not ctl.Tag Is Nothing) AndAlso (CInt(Val(ctl.Tag)) >= 0) AndAlso (CInt(Val(ctl.Tag)) <= m_iMaxWindows) AndAlso ctl.Tag.ToString <> "" Then
                        CType(ctl, Label).BackColor = Color.Black
                    End If
                Next
            Else
                For Each ctl As Control In pnlIn.Controls
                    ctl.Enabled = False
                    If (Not ctl.Tag Is Nothing) AndAlso (CInt(Val(ctl.Tag)) >= 0) AndAlso (CInt(Val(ctl.Tag)) <= m_iMaxWindows) Then
                        If ctl.Tag.ToString <> "" Then
                            CType(ctl, Label).BackColor = Color.LightGray
                            If ctl.Controls.Count > 0 Then
                                ctl.Controls.Clear()
                            End If
                        End If
                    End If
                Next
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Walks backwards from the end of m_aryEvents, where new alarms are appended, so the newest
    ''' alarm with Position -1 is placed first. Returns Nothing when every alarm already has a
    ''' window.
    ''' </summary>
    Private Function GetNextUnassignedAlarm() As AlarmEventItem

        'We will loop through backwards and get the last nontracked alarms to start replacing them with new events.
        Dim aei As AlarmEventItem = Nothing
        For a As Integer = m_aryEvents.Count - 1 To 0 Step -1
            aei = m_aryEvents(a)
            If aei.Position = -1 Then
                Return aei
            End If
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Marks the panel occupied and stores the window in aei.Position before any video setup. The
    ''' alarm therefore counts as placed even if the server lookup below fails and the method exits
    ''' early. If no window is selected yet, the first alarm placed becomes the selection.
    ''' </summary>
    Private Sub SetAlarmToWindow(ByRef aei As AlarmEventItem, ByVal iWindowPosition As Integer)

        Dim pnlToSet As Panel = GetPanelByNumber(iWindowPosition)
        If pnlToSet Is Nothing Then Exit Sub
        'Set the window as Active
        SetWindowState(pnlToSet, True)
        'Set the alarm Info
        aei.Position = iWindowPosition
        If m_iCurrentlySelected = -1 Then
            SetActiveWindow(iWindowPosition)
        End If

        'Assign the text
        Dim txtControl As TextBox = VI.FindControl(pnlToSet, "txtCam" & iWindowPosition)
        If Not txtControl Is Nothing Then
            txtControl.Text = aei.CameraName
        End If
        txtControl = VI.FindControl(pnlToSet, "txtAlarm" & iWindowPosition)
        If Not txtControl Is Nothing Then
            txtControl.Text = aei.EventItem.strData2
        End If

        Dim lblControl As Label = VI.FindControl(pnlToSet, "lblWindow" & iWindowPosition)
        ' Builds a one-camera 1x1 layout for camera iData2 inside the window's label and registers
        ' it with the shared streaming manager. It is stored per window so IgnoreWindow and
        ' Disposed can unregister it later.
        Dim ucl As New CameraLayoutItem(aei.EventItem.iData2, 1, False, False, False, False)
        ucl.bIsLiveWindow = True
        Dim lsi As LocalServerItem = MainLayoutControl.GetLsiByCameraID(m_aryLsi, aei.EventItem.iData2)
        If lsi Is Nothing Then Exit Sub
        Dim sli As New ServerLayoutItem(lsi)
        sli.AddCameraLayout(ucl)
        Dim vivl As New VIUniversalLayout(VITypes.LAYOUT_GRID.Grid1x1, False)
        vivl.AddServerLayout(sli)
        vivl.AddContainerControl(lblControl, "", DispLayout.BlankImageColor, Nothing)
        vivl.SetWindowSize()
        DataStreamingManager.LocalDataStreamManager.AddRemoveUniveralLayout(Nothing, vivl)
        m_aryUniversalLayout(iWindowPosition) = vivl

    End Sub
    Private Sub AddNewAlarmEvent(ByVal aei As AlarmEventItem)

        ' Values follow the grid column order ID, Time, Alarm. Rows are matched back to alarms
        ' through the hidden ID column. The server's alarms come from m_tInitialize; they are added
        ' on the window's thread, beside the alarm that opened it.
        If dgAlarms.InvokeRequired Then
            ' Invoke blocks the loading thread until the UI thread has added the row, so the
            ' alarms of one server keep the order they were received in.
            dgAlarms.Invoke(New Action(Of AlarmEventItem)(AddressOf AddNewAlarmEvent), aei)
            Exit Sub
        End If
        dgAlarms.Rows.Add(New String() {aei.ID, aei.TimeOccured.ToShortTimeString, aei.EventItem.strData2})
        SyncLock m_aryEvents
            m_aryEvents.Add(aei)
        End SyncLock

    End Sub
    ''' <summary>
    ''' An alarm whose server EventID is already in the list is skipped, so repeated notices never
    ''' duplicate it. New alarms start at Position -1, meaning they wait for a window. When no
    ''' server is passed, the one whose UniqueServerID matches the event's ServerUniqueID is used.
    ''' If none matches, lsi stays Nothing and IgnoreWindow later skips the server call.
    ''' </summary>
    Public Sub AddNewAlarmEvent(ByVal sei As ServerEventItem, ByVal strCamName As String, Optional lsi As LocalServerItem = Nothing)

        'Check to see if we already have this alarm assigned.
        SyncLock m_aryEvents
            For Each aei As AlarmEventItem In m_aryEvents
                If aei.EventItem.EventID = sei.EventID Then Exit Sub
            Next
        End SyncLock

        Dim aeiNew As New AlarmEventItem
        aeiNew.EventItem = sei
        aeiNew.CameraName = strCamName
        aeiNew.Position = -1

        If lsi Is Nothing Then

            For Each lsiLoop As LocalServerItem In m_aryLsi
                If lsiLoop.Server IsNot Nothing Then
                    If lsiLoop.Server.UniqueServerID = sei.ServerUniqueID Then
                        aeiNew.lsi = lsiLoop
                        Exit For
                    End If
                End If
            Next
        Else
            aeiNew.lsi = lsi
        End If

        'Add to the DataGridView
        AddNewAlarmEvent(aeiNew)

    End Sub

    ''' <summary>
    ''' Finds the alarm whose Position equals the selected window, or returns Nothing when that
    ''' window holds no alarm.
    ''' </summary>
    Private Function GetActiveAlarmEvent() As AlarmEventItem

        SyncLock m_aryEvents
            For Each aei As AlarmEventItem In m_aryEvents
                If aei.Position = m_iCurrentlySelected Then
                    Return aei
                End If
            Next
        End SyncLock

        Return Nothing

    End Function

    ''' <summary>
    ''' The server list used to look up servers by camera and by unique ID and used by the loading
    ''' thread; it must be set before the form loads, because Load starts that thread.
    ''' </summary>
    Public Property AryLsi() As ArrayList
        Get
            Return m_aryLsi
        End Get
        Set
            m_aryLsi = Value
        End Set
    End Property
    Public Property StartInFullScreen() As Boolean
        Get
            Return m_bStartInFullScreen
        End Get
        Set(ByVal Value As Boolean)
            m_bStartInFullScreen = Value
        End Set
    End Property
    Public Property ForceAspect() As Boolean
        Get
            Return m_bForceAspect
        End Get
        Set(ByVal Value As Boolean)
            m_bForceAspect = Value
        End Set
    End Property

    ''' <summary>
    ''' Unregisters every layout still stored, so none stays registered after the form is gone;
    ''' errors are ignored.
    ''' </summary>
    Private Sub AlarmWindowShow_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed

        Try
            'When the form is closed. Remove the layouts from the DataStreaming Manager.
            Dim vivl As VIUniversalLayout
            For a As Integer = 0 To 3
                vivl = m_aryUniversalLayout(a)
                If Not vivl Is Nothing Then
                    DataStreamingManager.LocalDataStreamManager.AddRemoveUniveralLayout(vivl, Nothing)
                End If
            Next

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Creates the event list before the loading thread and the display timer start, because both
    ''' of them read m_aryEvents. All four panels are disabled before the first selection attempt.
    ''' </summary>
    Private Sub AlarmWindowShow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Icon = My.Resources.OEMManagement.viewer
        m_aryEvents = New List(Of AlarmEventItem)

        For a As Integer = 0 To m_iMaxWindows
            Dim pnl As Panel = VI.FindControl(Me, "pnlWindow" & a)
            If Not pnl Is Nothing Then
                SetWindowState(pnl, False)
            End If
        Next

        SetActiveWindow(0)
        m_tInitialize = New Threading.Thread(AddressOf InitializeAlarms)
        m_tInitialize.Start()

        tmrDisplay.Start()

    End Sub

    ''' <summary>
    ''' Acknowledges the alarm in the selected window. It stops the alert and, when a server is
    ''' known, marks the alarm acknowledged there. It then removes the grid row by the hidden clmID
    ''' and the list entry, empties the text boxes, unregisters and closes the layout, disables the
    ''' panel and selects the next occupied panel, or none.
    ''' </summary>
    Private Sub IgnoreWindow()

        m_bPlaySound = False

        'We have a window selected. That event item can be moved into the acknolwedged state.
        If m_iCurrentlySelected < 0 Or m_iCurrentlySelected > m_iMaxWindows Then Exit Sub
        Dim pnlRemove As Panel = GetPanelByNumber(m_iCurrentlySelected)
        Dim aei As AlarmEventItem = GetActiveAlarmEvent()
        If Not aei Is Nothing Then
            Try
                Me.Cursor = Cursors.WaitCursor
                If Not aei.lsi Is Nothing Then
                    CommandChannelCommands.SetServerAlarmState(aei.EventItem.EventID, True, aei.lsi)
                End If
            Catch ex As Exception

            Finally
                Me.Cursor = Cursors.Default
            End Try
            For Each drLoop As DataGridViewRow In dgAlarms.Rows
                If CInt(drLoop.Cells.Item("clmID").Value) = aei.ID Then
                    dgAlarms.Rows.Remove(drLoop)
                    Exit For
                End If
            Next
            SyncLock m_aryEvents
                m_aryEvents.Remove(aei)
            End SyncLock

        End If
        Dim txtControl As TextBox

        'Remove the display fields in the alarm window.
        txtControl = VI.FindControl(pnlRemove, "txtCam" & m_iCurrentlySelected)
        If Not txtControl Is Nothing Then
            txtControl.Text = String.Empty
        End If
        txtControl = VI.FindControl(pnlRemove, "txtAlarm" & m_iCurrentlySelected)
        If Not txtControl Is Nothing Then
            txtControl.Text = String.Empty
        End If

        'Set the window state to not active and find the location of the next active alarm.
        'If all windows are cleared then we will set the state to empty.

        Try
            ' Close on a Nothing entry throws, for a window that never got a layout; the Catch
            ' lets the panel still be cleared below.
            DataStreamingManager.LocalDataStreamManager.AddRemoveUniveralLayout(m_aryUniversalLayout(m_iCurrentlySelected), Nothing)
            m_aryUniversalLayout(m_iCurrentlySelected).Close()
            m_aryUniversalLayout(m_iCurrentlySelected) = Nothing
            System.Threading.Thread.Sleep(100)
        Catch ex As Exception

        End Try

        SetWindowState(pnlRemove, False)
        ' The search starts after m_iCurrentlySelected, which is still the emptied and now
        ' disabled panel, so -1 means no alarm is left on screen and SetActiveWindow(-1) paints
        ' every panel inactive.
        Dim iNext As Integer = GetNexActiveAlarmWindow()
        If iNext = -1 Then
            m_iCurrentlySelected = -1
        End If
        SetActiveWindow(iNext)

    End Sub

    ''' <summary>
    ''' Keys 1 to 4 on either key row select windows 0 to 3, and Space or Enter acknowledges the
    ''' selected window. The box is emptied after every key so typed characters never build up.
    ''' </summary>
    Private Sub txtControl_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtControl.KeyDown, btnExit.KeyDown
        Select Case e.KeyValue
            Case Keys.D1, Keys.NumPad1
                SetActiveWindow(0)
            Case Keys.D2, Keys.NumPad2
                SetActiveWindow(1)
            Case Keys.D3, Keys.NumPad3
                SetActiveWindow(2)
            Case Keys.D4, Keys.NumPad4
                SetActiveWindow(3)

            Case Keys.Space
                IgnoreWindow()

            Case Keys.Enter
                IgnoreWindow()
        End Select
        txtControl.Text = String.Empty

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds a numbered sample alarm, with the Static counter keeping its value across clicks, and
    ''' returns focus to the key box.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Static iCount As Integer = 1
        Dim aeiNew As New AlarmEventItem
        aeiNew.CameraName = "Camera Name: Number " & iCount
        aeiNew.EventItem.strData2 = "Alarm Occurred Number - " & iCount
        iCount += 1

        AddNewAlarmEvent(aeiNew)
        txtControl.Focus()

    End Sub


    ''' <summary>
    ''' Places at most one alarm per tick: the newest waiting alarm goes into the next free panel
    ''' after the selection. Assigning the BeepOnAlarmWindow mode to the Boolean turns the sound
    ''' flag on for any nonzero mode.
    ''' </summary>
    Private Sub tmrDisplay_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrDisplay.Tick

        Static m_iAudioCount As Integer

        Dim aei As AlarmEventItem = GetNextUnassignedAlarm()
        If Not aei Is Nothing Then
            Dim iNext As Integer = GetNextOpenAlarmWindow()
            If iNext >= 0 Then
                SetAlarmToWindow(aei, iNext)
                m_bPlaySound = m_mOptions.BeepOnAlarmWindow
            End If
        End If

        ' The Static counter persists across ticks and climbs 0, 1, 2, 3, 4. At 4 the alert plays
        ' and the counter resets, so the sound repeats every fifth tick until the flag is cleared.
        ' BeepOnlyOnce beeps on each repeat, and PlayContinously plays the configured file.
        If m_bPlaySound Then
            If m_iAudioCount > 3 Then
                If m_mOptions.BeepOnAlarmWindow = Elvivex.LIB.VITypes.AudioMode.BeepOnlyOnce Then
                    Beep()
                ElseIf m_mOptions.BeepOnAlarmWindow = Elvivex.LIB.VITypes.AudioMode.PlayContinously Then
                    VI.PlayAudioFile(m_mOptions.AWAudioFile)
                End If
                m_iAudioCount = 0
            Else
                m_iAudioCount += 1
            End If
        End If


    End Sub

    ''' <summary>
    ''' Splits the form into a two by two grid. For example, Width 1048 gives (1048-12-12-6-18)\2 =
    ''' 500 and Height 773 gives (773-12-155-6)\2 = 300. Panels 1 and 3 move to Left 518 and panels
    ''' 2 and 3 to Top 318, while panels 0 and 2 keep their designer Left and 0 and 1 their designer
    ''' Top.
    ''' </summary>
    Private Sub AlarmWindowShow_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        Dim iWidth As Integer = ((Me.Width - m_iWindowBorderLeft - m_iWindowBorderRight - m_iWindowBorderSpace - m_iWindowBorderForm) \ 2)
        Dim iHeight As Integer = ((Me.Height - m_iWindowBorderTop - m_iWindowBorderBottom - m_iWindowBorderSpace) \ 2)

        Dim pnl As Panel
        For a As Integer = 0 To m_iMaxWindows
            pnl = GetPanelByNumber(a)
            pnl.Width = iWidth
            pnl.Height = iHeight
            If a = 1 Or a = 3 Then
                pnl.Left = iWidth + m_iWindowBorderLeft + m_iWindowBorderSpace
            End If
            If a = 2 Or a = 3 Then
                pnl.Top = iHeight + m_iWindowBorderTop + m_iWindowBorderSpace
            End If
        Next

        ' Moves the key-capturing box just past the right edge, so it can still take focus but is
        ' out of sight.
        txtControl.Left = Me.Width + 1

        ' Each live layout is resized to fit its label's new size.
        For Each vivl As VIUniversalLayout In m_aryUniversalLayout
            If Not vivl Is Nothing Then
                vivl.SetWindowSize()
            End If
        Next


    End Sub

    ''' <summary>
    ''' Runs on m_tInitialize. It asks each server in AryLsi for its active alarms and queues only
    ''' port alarms, passing the server along so no lookup by ID is needed. The duplicate check in
    ''' AddNewAlarmEvent drops alarms already queued.
    ''' </summary>
    Private Sub InitializeAlarms()

        Dim aryEvents As List(Of ServerEventItem)
        Dim strCamName As String

        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.Server IsNot Nothing Then
                'Get a list of all of the currently active alarms for this server. Add any alarm who's name appears in the layout we are passing in.
                aryEvents = CommandChannelCommands.GetServerAlarms(lsi)
                For Each sei As ServerEventItem In aryEvents
                    If sei.GetEvent = ServerEventItem.EventType.PortAlarm Then
                        strCamName = GetCamName(sei.iData2)
                        AddNewAlarmEvent(sei, strCamName, lsi)
                    End If
                Next

            End If

        Next

    End Sub

    ''' <summary>
    ''' Returns the camera name from the first server that passes the version check and knows the
    ''' camera ID. Servers below that version are skipped, and an empty string comes back when none
    ''' match.
    ''' </summary>
    Private Function GetCamName(ByVal iCamID As Integer) As String

        Dim camStored As Camera
        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.Server IsNot Nothing Then
                If lsi.Server.CheckMinVersion(5, 0, 34, 1) Then
                    camStored = lsi.Server.Cameras.GetCameraID(iCamID)
                    If camStored IsNot Nothing Then
                        Return camStored.CameraName
                    End If
                End If
            End If
        Next
        Return String.Empty

    End Function

#Region "Alarm Event"

    ''' <summary>
    ''' ID is a unique integer written into the hidden grid column, and it links each row to its
    ''' alarm. Position is the window index 0 to 3, or -1 while waiting. The field defaults to 0,
    ''' and the public AddNewAlarmEvent sets -1 on the alarms it creates.
    ''' </summary>
    Private Class AlarmEventItem

        Public Sub New()
            EventItem = New ServerEventItem
            ID = VI.GetUniqueIntID
        End Sub

        Public EventItem As ServerEventItem
        Public CameraName As String
        Public Position As Integer = 0
        Public TimeOccured As DateTime = Now
        Public Group As Integer

        Public ID As Integer
        Public lsi As LocalServerItem = Nothing

    End Class

#End Region

    ''' <summary>
    ''' Acknowledges the alarm of the clicked row by matching the row's first cell against
    ''' AlarmEventItem.ID.
    ''' </summary>
    Private Sub dgAlarms_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgAlarms.MouseClick

        'Lets try and make these alarms disappear by clicking on them in the grid.
        If dgAlarms.SelectedCells.Count = 0 Then Exit Sub
        Dim dgSelected As DataGridViewCell = dgAlarms.SelectedCells(0)
        Dim drRow As DataGridViewRow = dgAlarms.Rows(dgSelected.RowIndex)

        If drRow Is Nothing Then Exit Sub

        Try
            Me.Cursor = Cursors.WaitCursor
            Dim iID As Integer = CInt(drRow.Cells(0).Value)

            Dim aeiRemove As AlarmEventItem
            'We are going to remove this from the window list.
            SyncLock m_aryEvents
                For a As Integer = 0 To m_aryEvents.Count - 1
                    aeiRemove = m_aryEvents(a)
                    If aeiRemove.ID = iID Then
                        ' An alarm shown in a window goes through IgnoreWindow, so its panel and
                        ' video are freed too. Its row is removed first, so IgnoreWindow's own row
                        ' search finds nothing. SyncLock is re-entrant on the same thread, so
                        ' IgnoreWindow locking m_aryEvents again does not block.
                        If aeiRemove.Position >= 0 And aeiRemove.Position < 4 Then
                            dgAlarms.Rows.RemoveAt(dgSelected.RowIndex)
                            SetActiveWindow(aeiRemove.Position)
                            IgnoreWindow()
                        Else
                            ' A waiting alarm has no panel, so it is acknowledged on the server
                            ' and dropped from the list and the grid directly. Exit For follows
                            ' the removal, so the loop never goes on over the changed list.
                            CommandChannelCommands.SetServerAlarmState(aeiRemove.EventItem.EventID, True, aeiRemove.lsi)
                            m_aryEvents.Remove(aeiRemove)
                            dgAlarms.Rows.RemoveAt(dgSelected.RowIndex)
                        End If
                        Exit For
                    End If
                Next
            End SyncLock

        Catch ex As Exception

        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub
End Class
