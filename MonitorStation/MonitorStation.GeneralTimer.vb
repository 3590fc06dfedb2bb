' Runs the monitoring window's periodic work from one form timer. Each tick first acts on a
' pending upgrade prompt. It then works through the server events collected in
' m_aryActionsToService, and last runs housekeeping jobs chosen by a tick counter. Events are
' dispatched by type to alarm sounds, facility maps, live and alarm windows, layout switches,
' camera status popups, database fallback flags, audio playback and client task requests. Jobs are
' staggered by counter offsets, so tree status, refreshes, forced-recording countdowns, upgrade
' checks and health monitor rebuilds mostly fall on different ticks. Some steps span ticks through
' static locals and form fields, such as an upgrade need found by the version check being acted on
' at the top of a later tick.
Imports Elvivex.LIB
Imports Elvivex.RES
Imports Elvivex.UI

Partial Public Class MonitorStation
    Inherits System.Windows.Forms.Form

#Region "Fields"

#End Region

#Region "Functions"

#Region "Actions: Boring"
    ''' <summary>
    ''' Each periodic job runs when m_Ticker Mod N equals its own offset. N sets the job's period
    ''' and the offset its phase, so jobs with the same period still land on different ticks.
    ''' </summary>
    Private Sub tmrGeneral_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrGeneral.Tick
        ' Static locals keep their values between ticks for this form instance. bNeedsIPCamSort is
        ' raised by a SQL Server offline or online event and consumed by the staged reset further
        ' down. m_Ticker counts ticks from zero and is the clock every periodic job below is keyed
        ' to.
        Static bNeedsIPCamSort As Boolean = False
        Static m_Ticker As Long

        ' m_bNeedsUpgrade is raised by the version check further down on an earlier tick. It is
        ' cleared first so the prompt shows once. Either way the rest of this tick is skipped,
        ' including the counter increment at the end.
        If m_bNeedsUpgrade Then
            m_bNeedsUpgrade = False

            'make sure we don't go through here again
            m_bDontCheckUpgrade = True

            Dim client = New UpgradeSoftware(m_aryLsi)
            ' ShowDialog blocks this handler until the dialog closes, and only DialogResult.OK
            ' closes the monitor window.
            If client.ShowDialog() = DialogResult.OK Then
                Me.Close()
                Return
            End If
            Return
        End If

        ' Tree status runs every fifth tick at offset 3 (ticks 3, 8, 13 ...). The task buttons are
        ' rebuilt only when UpdateStatus has raised the tree control's flag, and the flag is
        ' cleared here after the rebuild.
        If m_Ticker Mod 5 = 3 Then
            MainTreeControl.UpdateStatus(tvNetwork, m_aryLsi, m_Layout, pnlFront)
            If MainTreeControl.m_bNeedToInitActionTree Then
                Me.InitializeTaskButtons()
                MainTreeControl.m_bNeedToInitActionTree = False
            End If

        End If
        If m_Ticker Mod 180 = 40 Then
            MainLayoutControl.TimeoutCheck()
        End If

        Try

            ' Events reach this list outside this handler and are handled here in list order. The
            ' whole list is emptied in the Finally block below.
            If m_aryActionsToService.Count > 0 Then
                ' Created on the first tick that has events and kept for the life of the form. It
                ' maps a license plate ID (iData3) to the last time an added event for that plate
                ' was handled, and the removed event drops the plate's entry.
                Static hshCamerasAlarmLaunched As Dictionary(Of Integer, Date) = New Dictionary(Of Integer, Date)

                For Each items As ServerEventItem In m_aryActionsToService
                    Try
                        Select Case items.GetEvent
                            Case ServerEventItem.EventType.LiveAlarm
                                ' A live alarm has three independent reactions, each gated by its
                                ' own option: a sound, facility maps and a live window. iData1
                                ' carries the map item to look for.
                                If (m_mOptions.AlarmPlaySound) Then
                                    VI.PlayAudioFile(m_mOptions.AlarmSound)
                                End If
                                If (m_mOptions.AlarmOpenFM) Then
                                    For Each lsi As LocalServerItem In m_aryLsi
                                        If lsi.FacilityMapArray IsNot Nothing Then
                                            For Each FM As FaciltyMap In lsi.FacilityMapArray
                                                For Each fmi As FacilityMapItem In FM.FacilityMapItems
                                                    ' And binds tighter than Or. A map item therefore
                                                    ' matches when its ItemID equals iData1, or when its
                                                    ' Direction equals iData1 and it links to another
                                                    ' facility map. Exit For leaves only the item loop,
                                                    ' so every map holding a match opens its own window,
                                                    ' sized to the front panel.
                                                    If (fmi.ItemID = items.iData1 Or fmi.Direction = items.iData1 And fmi.LinkType = VITypes.FacilityMapItemTypes.FacilityMap) Then
                                                        Dim fms As FacilityMapShow = New FacilityMapShow(FM, lsi, pnlFront, m_Layout, m_aryLsi)
                                                        fms.Integrated = False
                                                        fms.AryLsi = m_aryLsi
                                                        fms.Owner = Me
                                                        fms.Width = pnlFront.Width
                                                        fms.Height = pnlFront.Height
                                                        fms.Show()
                                                        fms.BringToFront()
                                                        Exit For
                                                    End If
                                                Next
                                            Next
                                        End If
                                    Next
                                End If

                                If (m_mOptions.AlarmLiveWindow) Then
                                    For Each lsi As LocalServerItem In m_aryLsi
                                        If lsi.FacilityMapArray IsNot Nothing Then
                                            For Each FM As FaciltyMap In lsi.FacilityMapArray
                                                For Each fmi As FacilityMapItem In FM.FacilityMapItems
                                                    ' The link type is not checked here. Exit Select
                                                    ' ends the whole LiveAlarm case, so only the first
                                                    ' matching item, in server then map order, launches
                                                    ' a live window, with the item's LinkID passed as
                                                    ' the camera.
                                                    If (fmi.ItemID = items.iData1 Or fmi.Direction = items.iData1) Then
                                                        LaunchLiveWindow(lsi, fmi.LinkID, True)
                                                        Exit Select
                                                    End If
                                                Next
                                            Next
                                        End If
                                    Next
                                End If
                            ' One alert is shown per server whose camera list contains iData1, so
                            ' a camera ID found on two servers gives two alerts. The rules popup
                            ' option suppresses them all.
                            Case ServerEventItem.EventType.ShowMessageBox
                                If Not m_mOptions.BlockRulesMessagePopups Then
                                    For Each lsi As LocalServerItem In m_aryLsi
                                        If (lsi.Server IsNot Nothing) Then
                                            Dim cam As Camera = lsi.Server.Cameras.GetCameraID(items.iData1)
                                            If cam IsNot Nothing Then
                                                Dim msgAlert As MessageAlert = New MessageAlert(m_aryLsi, items, cam)
                                                msgAlert.Show()
                                            End If
                                        End If
                                    Next
                                End If
                            ' iData2 is the camera ID here. When no server holds that camera, the
                            ' alarm window still opens with an empty camera name.
                            Case ServerEventItem.EventType.LaunchAlarmWindow
                                Dim cam As Camera
                                cam = MainLayoutControl.GetCameraFromAryLsi(items.iData2, m_aryLsi)
                                Dim strName As String
                                If (cam Is Nothing) Then
                                    strName = String.Empty
                                Else
                                    strName = cam.CameraName
                                End If
                                Me.LaunchAlarmWindow(items, strName)
                            Case ServerEventItem.EventType.AutoSwitchToAlarmTab
                                ' The confirmation option is cleared in the shared m_mOptions
                                ' before RestartVideoApplication runs.
                                m_mOptions.ExitConfirm = False
                                RestartVideoApplication()
                            Case ServerEventItem.EventType.SwitchLayout
                                ' iData1 selects what to load. For None, the camera list in
                                ' strData1 is wrapped in a throwaway LayoutClass. For a camera or
                                ' a stored layout, iData3 holds its ID, and for a server the
                                ' event's ServerUniqueID is used. Other values fall to Case Else
                                ' and do nothing.
                                Select Case items.iData1
                                    Case Elvivex.LIB.AppLoad.LoadType.None
                                        Dim tmpLayout As New LayoutClass()
                                        tmpLayout.Cameras = items.strData1
                                        MainLayoutControl.ChangeLayoutToMultiLayoutClass(tmpLayout, m_aryLsi, pnlFront)

                                    Case AppLoad.LoadType.LoadAnIPCamera
                                        Dim tmpCam As Camera = MainLayoutControl.GetCameraFromAryLsi(items.iData3, m_aryLsi)
                                        Dim tmpLsi As LocalServerItem = MainLayoutControl.GetLsiByCameraID(m_aryLsi, items.iData3)
                                        MainLayoutControl.ChangeLayoutToCamera(tmpCam, tmpLsi, pnlFront, True)
                                    Case AppLoad.LoadType.LoadAServer
                                        Dim tmpLsi As LocalServerItem = MainLayoutControl.GetLsiByServerID(m_aryLsi, items.ServerUniqueID)
                                        MainLayoutControl.ChangeLayoutToServer(tmpLsi, pnlFront, True)
                                    Case AppLoad.LoadType.LoadALayout
                                        Dim tmpLayout As LayoutClass = MainLayoutControl.GetLayoutByLayoutID(m_aryLsi, items.iData3)
                                        ' A layout ID that no server knows leaves the current
                                        ' layout unchanged.
                                        If tmpLayout IsNot Nothing Then
                                            MainLayoutControl.ChangeLayoutToMultiLayoutClass(tmpLayout, m_aryLsi, pnlFront)
                                        End If

                                    Case Else

                                End Select

                            ' A window opens for each server whose ServerID equals the event's
                            ' ServerUniqueID, with iData2 as the camera. The third argument is
                            ' False here, while the alarm path above passes True.
                            Case ServerEventItem.EventType.LaunchLiveWindow
                                For Each lsi As LocalServerItem In m_aryLsi
                                    If (Not lsi.Server Is Nothing) Then
                                        If (lsi.Server.ServerID = items.ServerUniqueID) Then
                                            LaunchLiveWindow(lsi, items.iData2, False)
                                        End If
                                    End If
                                Next
                            ' Every server's plate list is searched for iData3, and the search
                            ' stops at the first match through bFound and the two Exit For
                            ' statements. A plate ID that no server holds leaves the throttle
                            ' table untouched.
                            Case ServerEventItem.EventType.LPRLicensePlateAdded
                                Dim bFound As Boolean = False

                                For Each lsi As LocalServerItem In m_aryLsi
                                    If lsi.LicenseItems IsNot Nothing Then
                                        For Each licenseplate As LicensePlateItem In lsi.LicenseItems
                                            If licenseplate.LicenseID = items.iData3 Then
                                                ' The throttle is per plate ID. An alarm relaunches
                                                ' only when no time is stored or at least 5 minutes
                                                ' have passed. For example, stored 10:00 and an event at
                                                ' 10:03 gives 3, so the alarm is suppressed.
                                                If Not hshCamerasAlarmLaunched.ContainsKey(items.iData3) OrElse Now.Subtract(hshCamerasAlarmLaunched(items.iData3)).TotalMinutes >= 5 Then
                                                    LaunchLPRAlarm(licenseplate)
                                                End If

                                                ' The timestamp is refreshed on every matching event,
                                                ' even a suppressed one. A plate reported every few
                                                ' minutes therefore stays quiet until it has been
                                                ' silent for 5 minutes. The event's time is stored, so
                                                ' the minutes passed also count across midnight.
                                                hshCamerasAlarmLaunched(items.iData3) = Now
                                                bFound = True
                                                Exit For
                                            End If
                                        Next
                                        If bFound Then Exit For
                                    End If
                                Next

                            ' Removing the plate also drops its throttle entry. The next added
                            ' event for that ID therefore alarms at once, however recently the
                            ' last alarm fired.
                            Case ServerEventItem.EventType.LPRLicensePlateRemoved
                                Dim bFound As Boolean = False

                                For Each lsi As LocalServerItem In m_aryLsi
                                    If lsi.LicenseItems IsNot Nothing Then
                                        For Each licenseplate As LicensePlateItem In lsi.LicenseItems
                                            If licenseplate.LicenseID = items.iData3 Then
                                                RemoveLPRAlarm(licenseplate)
                                                bFound = True
                                                If hshCamerasAlarmLaunched.ContainsKey(items.iData3) Then
                                                    hshCamerasAlarmLaunched.Remove(items.iData3)
                                                End If
                                                Exit For
                                            End If
                                        Next
                                        If bFound Then Exit For
                                    End If
                                Next

                            Case ServerEventItem.EventType.UpdateCameras
                                ' Skipped while no layout is loaded.
                                If (m_Layout IsNot Nothing) Then
                                    m_Layout.UpdateCameras(m_aryLsi, pnlFront)
                                End If
                            ' CameraDown, CameraRestored and IPCameraStarted share one pattern:
                            ' the camera status is updated first, even when the warning popup is
                            ' blocked. The popup title comes from resources for the first two and
                            ' stays at the form's own text for IPCameraStarted.
                            Case ServerEventItem.EventType.CameraDown
                                SetCameraStatus(items, False)
                                If Not m_mOptions.BlockWarningPopups Then
                                    Dim errorMessage As ErrorCameraWrite = New ErrorCameraWrite(m_aryLsi, items)
                                    errorMessage.Text = My.Resources.CameraDown
                                    errorMessage.Show()
                                End If
                            Case ServerEventItem.EventType.CameraRestored
                                SetCameraStatus(items, True)
                                If Not m_mOptions.BlockWarningPopups Then
                                    Dim errorMessage As ErrorCameraWrite = New ErrorCameraWrite(m_aryLsi, items)
                                    errorMessage.Text = My.Resources.CameraRestored
                                    errorMessage.Show()
                                End If


                            Case ServerEventItem.EventType.IPCameraStarted
                                SetCameraStatus(items, True)
                                If Not m_mOptions.BlockWarningPopups Then
                                    Dim errorMessage As ErrorCameraWrite = New ErrorCameraWrite(m_aryLsi, items)
                                    errorMessage.Show()
                                End If
                            Case ServerEventItem.EventType.IPCameraStopped
                            Case ServerEventItem.EventType.ServerConnected
                                For Each lsi As LocalServerItem In m_aryLsi
                                    If (lsi.Port = items.iData1 And lsi.IPAddress = items.strData1) Then
                                    End If
                                Next
                            Case ServerEventItem.EventType.ViewingPauseCompletely, ServerEventItem.EventType.ViewingResume
                                ' The event channel lost or regained a server: each server's status is checked again.
                                PollServers()
                            ' iData1 is a ServerID here. Both flags are set together on the
                            ' matching server, and the restored event below clears UseBackupDB and
                            ' sets NeedsUpdate again.
                            Case ServerEventItem.EventType.CannotWriteToRemoteDB
                                For Each lsi As LocalServerItem In m_aryLsi
                                    If (Not lsi.Server Is Nothing) Then
                                        If (lsi.Server.ServerID = items.iData1) Then
                                            lsi.Server.UseBackupDB = True
                                            lsi.NeedsUpdate = True
                                        End If
                                    End If
                                Next
                            Case ServerEventItem.EventType.WriteToRemoteDBRestored
                                For Each lsi As LocalServerItem In m_aryLsi
                                    If (Not lsi.Server Is Nothing) Then
                                        If (lsi.Server.ServerID = items.iData1) Then
                                            lsi.Server.UseBackupDB = False
                                            lsi.NeedsUpdate = True
                                        End If
                                    End If
                                Next
                            ' Only a flag is set here. The refresh itself is staged across the
                            ' ten-tick pass at offset 4 below.
                            Case ServerEventItem.EventType.SQLServerOffline, ServerEventItem.EventType.SQLServerOnline
                                bNeedsIPCamSort = True
                            Case ServerEventItem.EventType.SendMessageBox
                                If Not m_mOptions.BlockRulesMessagePopups Then
                                    Dim showmessage As MessageAlert = New MessageAlert(m_aryLsi, items)
                                    showmessage.Show()
                                End If
                            ' iData1 is a server ID and iData2 a camera ID. The server is found
                            ' through the camera and then checked against iData1, so if the camera
                            ' belongs to a different server nothing switches. The layout-switch
                            ' rule option blocks this.
                            Case ServerEventItem.EventType.RoaredByAlert
                                Dim iServerID As Integer
                                Dim iCameraID As Integer

                                iServerID = items.iData1
                                iCameraID = items.iData2

                                If Not m_mOptions.BlockRulesLayoutSwitch Then
                                    Dim lsi As LocalServerItem
                                    lsi = MainLayoutControl.GetLsiByCameraID(m_aryLsi, iCameraID)
                                    If (Not lsi Is Nothing) Then
                                        If (lsi.Server.ServerID = iServerID) Then
                                            Dim theCamera As Camera = MainLayoutControl.GetCameraFromAryLsi(lsi.Server.ServerID, iCameraID, m_aryLsi)
                                            If (theCamera IsNot Nothing) Then
                                                MainLayoutControl.ChangeLayoutToCamera(theCamera, lsi, pnlFront, True)
                                            End If
                                        End If
                                    End If
                                End If

                            ' iData2 is a layout ID within server iData1. Every layout with that
                            ' ID is applied in turn, so the last one in LayoutArray is the one
                            ' left showing.
                            Case ServerEventItem.EventType.SendSwitchLayout
                                Dim iServerID As Integer
                                Dim iLayoutID As Integer

                                iServerID = items.iData1
                                iLayoutID = items.iData2

                                If Not m_mOptions.BlockRulesLayoutSwitch Then
                                    Dim lsi As LocalServerItem
                                    lsi = MainLayoutControl.GetLsiByServerID(m_aryLsi, iServerID)
                                    For Each layout As LayoutClass In lsi.LayoutArray
                                        If layout.LayoutID = iLayoutID Then
                                            MainLayoutControl.ChangeLayoutToMultiLayoutClass(layout, m_aryLsi, pnlFront)
                                        End If
                                    Next
                                End If

                            Case ServerEventItem.EventType.PlayAudio
                                Dim iServerID As Integer
                                Dim iCameraID As Integer
                                iServerID = items.iData1
                                iCameraID = items.iData2

                                Dim strWavePlayerMessage As String = My.Resources.WavePlayerMessage

                                ' Playback already running is stopped before the player is set up
                                ' again. The player's LSI is set only when a server matches
                                ' iData1, so otherwise it keeps the server from an earlier call,
                                ' and when several servers match the last one wins. The camera
                                ' name is appended straight onto the resource text.
                                wpcAudio.StopPlaying()
                                For Each lsi As LocalServerItem In m_aryLsi
                                    If (Not lsi.Server Is Nothing) Then
                                        If (lsi.Server.ServerID = iServerID) Then
                                            wpcAudio.LSI = lsi
                                            Dim cam As Camera = lsi.Server.Cameras.GetCameraID(iCameraID)
                                            If Not cam Is Nothing Then
                                                strWavePlayerMessage = strWavePlayerMessage + cam.CameraName
                                            End If
                                        End If
                                    End If
                                Next
                                wpcAudio.CameraID = iCameraID
                                wpcAudio.SetWavePlayerText(strWavePlayerMessage)
                                wpcAudio.Start()

                            Case ServerEventItem.EventType.SendInstantReplay
                                Dim iServerID As Integer
                                Dim iCameraID As Integer
                                iServerID = items.iData1
                                iCameraID = items.iData2

                                ' The instant-replay rule option blocks this. The server found
                                ' through camera iData2 must also be server iData1.
                                If Not m_mOptions.BlockRulesInstantReplay Then
                                    Dim lsi As LocalServerItem
                                    lsi = MainLayoutControl.GetLsiByCameraID(m_aryLsi, iCameraID)
                                    If (lsi.Server.ServerID = iServerID) Then


                                        LaunchInstantReplay(lsi, iCameraID)
                                    End If
                                End If

                            Case ServerEventItem.EventType.PauseState
                                ' iData1 = 0 reports a paused state, and any other value reports
                                ' running. The Tag strings set here are read by the blackout step
                                ' near the end of this handler.
                                If items.iData1 = 0 Then
                                    tsbPause.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Pause_Down)
                                    tsbPause.Tag = "Paused"
                                Else
                                    tsbPause.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Pause)
                                    tsbPause.Tag = "OK"
                                End If
                            Case ServerEventItem.EventType.RequestClientTaskUI
                                For Each lsi As LocalServerItem In m_aryLsi
                                    If lsi.Server IsNot Nothing Then
                                        If lsi.Server.ServerID = items.ServerUniqueID Then

                                            ' strData2 is a comma-separated list of client task
                                            ' IDs. For example, "3,5" queues one request for task
                                            ' 3 and one for task 5 if this server has both, each
                                            ' stamped with the current user and time.
                                            Dim values() As String = items.strData2.Split(",")
                                            For Each str As String In values
                                                For Each task As ClientTask In lsi.ClientTasks
                                                    ' Each comma-separated entry is converted with CDbl.
                                                    ' A non-numeric entry throws, which ends this event
                                                    ' in the Catch below; the rest of the batch is still
                                                    ' handled. The camera ID conversion below behaves the
                                                    ' same way. A task with no cameras is passed over, as
                                                    ' the guard tour launcher refuses one.
                                                    If task.ClientTaskID <> CDbl(str) Then Continue For
                                                    If task.strParameter1.Length = 0 Then Continue For

                                                    Dim tmpCTQ As New ClientTaskQueue()
                                                    tmpCTQ.UserName = m_mOptions.CurrentUserName
                                                    tmpCTQ.ClientTaskID = task.ClientTaskID
                                                    tmpCTQ.ServerID = task.ServerID
                                                    tmpCTQ.Name = task.Name
                                                    tmpCTQ.TaskType = task.TaskType
                                                    tmpCTQ.DueDate = Now
                                                    ' intParameter3 is read as a flag: any nonzero value
                                                    ' marks the request as needing user input.
                                                    tmpCTQ.UserInputRequired = (task.intParameter3 <> 0)
                                                    tmpCTQ.Status = ClientTaskQueue.QueueStatus.Requested
                                                    Dim strCameraIDs As String = task.strParameter1
                                                    For Each strCameraID As String In strCameraIDs.Split(",")
                                                        ' strParameter1 is a comma-separated list of camera
                                                        ' IDs, each added to the request as an integer.
                                                        Dim cameraID As Integer = CInt(strCameraID)
                                                        tmpCTQ.Cameras.Add(cameraID)
                                                    Next
                                                    ' Each request is sent to the server through the
                                                    ' command channel as soon as it is built.
                                                    CommandChannelCommands.UpdateClientTasksQueue(tmpCTQ, lsi)
                                                Next

                                            Next
                                            ' This runs for every server matching ServerUniqueID,
                                            ' even when no task ID matched. m_hWindows holds one
                                            ' request window, created on first use or after the
                                            ' old one was disposed, and otherwise restored from
                                            ' minimized and raised. An existing window keeps the
                                            ' server it was created with, and RefreshGrid runs in
                                            ' every case.
                                            Dim frmCTR As ClientTaskRequest
                                            If Me.m_hWindows(MSTypes.Dialogs.ClientTaskRequest) Is Nothing Then
                                                frmCTR = New ClientTaskRequest(lsi)
                                                Me.m_hWindows(MSTypes.Dialogs.ClientTaskRequest) = frmCTR
                                                frmCTR.Show()
                                            Else
                                                frmCTR = CType(Me.m_hWindows(MSTypes.Dialogs.ClientTaskRequest), ClientTaskRequest)
                                                If frmCTR.IsDisposed Then
                                                    frmCTR = New ClientTaskRequest(lsi)
                                                    Me.m_hWindows(MSTypes.Dialogs.ClientTaskRequest) = frmCTR
                                                    frmCTR.Show()
                                                Else
                                                    If frmCTR.WindowState = FormWindowState.Minimized Then
                                                        frmCTR.WindowState = FormWindowState.Normal
                                                    End If
                                                    frmCTR.BringToFront()
                                                End If

                                            End If
                                            frmCTR.RefreshGrid()
                                        End If
                                    End If
                                Next
                        End Select
                    Catch ex As Exception
                    End Try
                Next
            End If

        Catch ex As Exception
        Finally
            ' This runs in Finally, so the pending events are discarded even when handling them
            ' throws. An event whose own handling throws is dropped without a trace, and the events
            ' after it in the batch are still handled.
            SyncLock m_aryActionsToService
                If m_aryActionsToService IsNot Nothing Then
                    m_aryActionsToService.Clear()
                End If
            End SyncLock
        End Try

        ' Second stage of the SQL Server reset, kept across ticks like the statics at the top.
        Static bResetFM As Boolean = False

        ' Two-stage reset every tenth tick at offset 4. The bResetFM check comes before the
        ' bNeedsIPCamSort check, so the complete update never runs on the pass that staged it. For
        ' example, a flag raised at tick 7 becomes bResetFM at tick 14, and the update runs at
        ' tick 24.
        If (m_Ticker Mod 10 = 4) Then

            If (bResetFM) Then
                ' Every server item is marked for a complete update, and then every live window
                ' and the main layout are redrawn.
                For Each lsi As LocalServerItem In m_aryLsi
                    lsi.NeedsCompleteUpdate = True
                Next
                bResetFM = False
                For Each lw As LiveWindowEx In m_aryLiveWindows
                    lw.RefreshDisplay()
                Next
                MainLayoutControl.ThreadedRefresh()
            End If

            If (bNeedsIPCamSort) Then
                bNeedsIPCamSort = False
                bResetFM = True
            End If
        End If

        ' The tour steps every 2 × LayoutCycleTime ticks at offset 1, so a cycle time of 5 gives
        ' ticks 1, 11, 21 ...
        If (m_Ticker Mod (2 * m_mOptions.LayoutCycleTime) = 1) Then
            MainLayoutControl.NextCameraInTour()
        End If
        ' The window size check runs at offset 119 of every 120 ticks and is skipped while the
        ' form is minimized.
        If m_Ticker Mod 120 = 119 Then
            If (Me.WindowState <> FormWindowState.Minimized) Then
                MainLayoutControl.CheckWindowSize()
            End If
        End If

        ' The panel size is adjusted every fifth tick at offset 2, one tick before the tree status
        ' job.
        If m_Ticker Mod 5 = 2 Then
            If (m_Layout IsNot Nothing) Then
                m_Layout.ChangePanelSize()
            End If
        End If

        ' Failover cameras are counted every tenth tick at offset 8. CameraCountLastTime starts at
        ' 0 and persists, so displays refresh only when the total changes: 0 to 12 refreshes and
        ' stores 12, and a later 12 does nothing. With FailoverCheck off, the stored count is not
        ' updated.
        If m_Ticker Mod 10 = 8 Then
            If m_mOptions.FailoverCheck Then
                Static CameraCountLastTime As Integer = 0
                Dim iCameraCount As Integer = 0

                For Each lsi As LocalServerItem In m_aryLsi
                    If lsi.Server IsNot Nothing Then
                        If lsi.Server.IsFailOverServer Then
                            iCameraCount += lsi.Server.Cameras.Count
                        End If
                    End If
                Next
                If CameraCountLastTime <> iCameraCount Then
                    For Each lw As LiveWindowEx In m_aryLiveWindows
                        lw.RefreshDisplay()
                    Next
                    MainLayoutControl.ThreadedRefresh()

                    CameraCountLastTime = iCameraCount
                End If
            End If
        End If

        ' Status and the health monitor tree are handled every tenth tick at offset 5. When the
        ' tools tab raises bNeedsUpdate, the first top-level node tagged HEALTHMONITOR_NODE is
        ' removed. A new parent node is then added with one child per health monitor item, and
        ' with no items no parent is added.
        If (m_Ticker Mod 10 = 5) Then
            UpdateStatus()
            If (Elvivex.UI.HealthMonitorToolsTab.bNeedsUpdate) Then
                For Each node As TreeNode In tvNetwork.Nodes
                    If node.Tag = "HEALTHMONITOR_NODE" Then
                        tvNetwork.Nodes.Remove(node)
                        Exit For
                    End If
                Next
                Dim aryHMI As ArrayList = HealthMonitorItem.GetHealthMonitorItems()
                If (aryHMI.Count > 0) Then
                    Dim tn As TreeNode = New HealthMonitorNode()
                    tvNetwork.Nodes.Add(tn)

                    For Each hmi As HealthMonitorItem In aryHMI
                        Dim hm As HealthMonitorNode = New HealthMonitorNode()
                        hm.IPAddress = hmi.IPAddr
                        hm.Port = hmi.Port
                        hm.AryLsi = m_aryLsi
                        tn.Nodes.Add(hm)
                    Next
                End If

                ' Cleared after the rebuild, so the tree is rebuilt once per raise of the flag.
                Elvivex.UI.HealthMonitorToolsTab.bNeedsUpdate = False
            End If
        End If

        ' Forced-recording countdown at offset 113 of every 120 ticks. An entry starting at 3
        ' drops to 2, then 1, and is reverted on the third run. Entries to revert are collected
        ' first and changed after the loop, so the table is not written while its values are being
        ' enumerated.
        If (m_Ticker Mod (12 * 10) = 113) Then
            Dim forceRecordValuesToRemove As List(Of ForceRecordValue) = New List(Of ForceRecordValue)
            For Each v As ForceRecordValue In m_hshForceNowCameras.Values()
                If Not v Is Nothing Then
                    ' Each run lowers the countdown by one. An entry at 1 or below is reverted to
                    ' no forced recording on this run, if a server holds its camera.
                    If (v.iMinutesTilUndo > 1) Then
                        v.iMinutesTilUndo -= 1
                    Else
                        forceRecordValuesToRemove.Add(v)
                    End If
                End If
            Next
            For Each v As ForceRecordValue In forceRecordValuesToRemove
                ' A camera that no server holds now (removed, or its server disconnected) keeps
                ' its entry, and is reverted on a later run once a server holds it again.
                If MainLayoutControl.GetLsiByCameraID(m_aryLsi, v.iCameraID) Is Nothing Then Continue For
                CommandChannelCommands.ForceRecordMode(v.iCameraID, VITypes.ForcedRecordMode.None, MainLayoutControl.GetLsiByCameraID(m_aryLsi, v.iCameraID))
                Elvivex.UI.DataStreamingControl.CameraStatus.SetForceRecord(v.iCameraID, MainLayoutControl.GetLsiByCameraID(m_aryLsi, v.iCameraID).Server.UniqueServerID, False)
                ' The entry is set to Nothing rather than removed, and the Nothing check above
                ' then skips it on later runs.
                m_hshForceNowCameras(v.iCameraID) = Nothing
            Next
        End If

        ' Upgrade check at offset 15 of every 120 ticks, until the upgrade prompt has been shown
        ' once. When the client and server versions both parse as System.Version they are compared
        ' field by field, so 1.4.2 against 1.10.0 compares 4 with 10 and flags an upgrade.
        ' Otherwise the two strings are compared as text.
        If (m_Ticker Mod 120 = 15) Then
            If (m_bDontCheckUpgrade = False) Then
                If (m_mOptions.AutoUpgrade) Then
                    Dim strVersion As String = Application.ProductVersion

                    For Each lsi As LocalServerItem In m_aryLsi
                        If lsi.Server IsNot Nothing Then
                            Dim clientVer As System.Version = Nothing
                            Dim serverVer As System.Version = Nothing
                            If System.Version.TryParse(strVersion, clientVer) AndAlso System.Version.TryParse(lsi.Server.Version, serverVer) Then
                                If clientVer < serverVer Then
                                    m_bNeedsUpgrade = True
                                End If
                            ElseIf strVersion < lsi.Server.Version Then
                                m_bNeedsUpgrade = True
                            End If
                        End If
                    Next
                End If
            End If
            ' This runs on each of these ticks, whether or not upgrades are being checked.
            UpdateIPCTypesThread()
        End If
        ' Blackout pass at offset 19 of every 20 ticks, run only while the pause button's Tag is
        ' set and is not the paused marker from the PauseState event. A Nothing Tag skips it.
        If (m_Ticker Mod 20 = 19 And tsbPause.Tag IsNot Nothing AndAlso tsbPause.Tag IsNot "Paused") Then
            MainLayoutControl.DataStreamingManagerMultiThread_BlackOut()
        End If

        ' Checked every tick, but acted on only when the current camera layout item has changed
        ' since the last look. The key must split on underscores into exactly four parts, the
        ' third being the camera ID. For a key a_b_7_c, camera nodes with CameraID 7 at the third
        ' tree level are selected.
        If (m_strLastSelectedCameraLayout <> CameraLayoutItem.m_CurrentLayoutItem) Then
            m_strLastSelectedCameraLayout = CameraLayoutItem.m_CurrentLayoutItem
            If (m_strLastSelectedCameraLayout Is Nothing = False) Then
                Dim strHolder As String() = m_strLastSelectedCameraLayout.Split("_")
                If (strHolder.Length = 4) Then
                    For Each valueItem As TreeNode In tvNetwork.Nodes
                        For Each layoutItem As TreeNode In valueItem.Nodes
                            For Each cameraNode As TreeNode In layoutItem.Nodes
                                If cameraNode.Tag Is "IPCameraItem" Then
                                    If CType(cameraNode, CameraItem).CameraID = CInt(strHolder(2)) Then
                                        tvNetwork.SelectedNode = cameraNode
                                    End If
                                End If
                            Next
                        Next
                    Next
                End If
            End If
        End If

        ' Len returns 0 for Nothing, so a missing name, or one of three characters or fewer, skips
        ' the search. Matches are looked for at the fifth tree level, and clearing the name after
        ' a match stops later nodes and later ticks from selecting again.
        If (Len(m_strChangedFileName) > 3) Then
            For Each timelinesNode As TreeNode In tvNetwork.Nodes
                For Each valueItem As TreeNode In timelinesNode.Nodes
                    For Each layoutItem As TreeNode In valueItem.Nodes
                        For Each layoutItem2 As TreeNode In layoutItem.Nodes
                            For Each cameraItem As TreeNode In layoutItem2.Nodes
                                If cameraItem.Tag Is "VideoFile_Node" Then
                                    If CType(cameraItem, VideoFileItem).FileName = m_strChangedFileName Then
                                        tvNetwork.SelectedNode = cameraItem
                                        m_strChangedFileName = String.Empty ' don't let us change again!
                                    End If
                                End If
                            Next
                        Next
                    Next
                Next
            Next
        End If

        ' Enterprise events reload at offset 50 of every 3600 ticks, but only when that tick falls
        ' within the first 30 minutes after local midnight.
        If (m_Ticker Mod 3600 = 50) Then
            If Now.TimeOfDay.TotalMinutes < 30 Then
                MainTreeControl.LoadEnterpriseEvents(Me.tvNetwork, m_aryLsi, Me.lblTitle)
            End If
        End If

        ' m_bUpdateCameras is raised outside this handler. The layout refresh runs once per raise,
        ' and then the flag is cleared.
        If m_bUpdateCameras = True Then
            m_Layout.UpdateCameras(m_aryLsi, pnlFront)
            m_bUpdateCameras = False
        End If
        ' Checked every tick. This handler does not clear m_bNeedRefresh itself.
        If MainLayoutControl.m_bNeedRefresh Then
            MainLayoutControl.ThreadedRefresh()
        End If

        ' Incremented last, so every offset check above sees the same counter value for the whole
        ' tick.
        m_Ticker += 1
    End Sub


#End Region

#End Region

End Class
