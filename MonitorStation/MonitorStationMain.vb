' Handles the main monitoring form's commands for opening secondary windows, toggling toolbars and
' switching the camera grid layout. Most launchers follow one pattern: they look the window up in
' a shared registry, create and register a new one when the entry is empty or disposed, and
' otherwise restore it from minimized and bring it to front. One registry is m_hWindows, keyed by
' dialog type. The others are m_hTaskLiveWindows and m_hTaskInstantReplayWindows, both keyed by a
' "serverID-cameraID" string. Toolbar toggles mirror their checked state into m_mOptions, and
' layout buttons reset every button image, mark the pressed one and forward the choice to m_Layout
' with pnlFront as the target panel.
Imports Elvivex.RES
Imports Elvivex.LIB
Imports Elvivex.UI
Imports System.Drawing.Text


Partial Public Class MonitorStation
    Inherits Form

#Region "Members"

#End Region

#Region "Launch Delegates"

    ''' <summary>
    ''' Launchs the system log.
    ''' </summary>
    ''' <param name="sender">The sender.</param>
    ''' <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
    Private Sub mnuServerSystemLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuServerSystemLog.Click
        ' Acts only when the selected tree node's Tag is the server-node marker; the later casts
        ' of m_tnCurrent to ServerItem rely on this check.
        If m_tnCurrent.Tag Is "IPSERVER_NODE" Then
            ' With no viewer registered yet, one is created and stored in m_hWindows before it is
            ' shown, so later clicks find it, and it is pointed at the selected server's
            ' LocalServerItem.
            If IsNothing(m_hWindows(MSTypes.Dialogs.SystemLog)) Then
                Dim wndSystemLog As New Elvivex.UI.SystemLogViewer(m_aryLsi)
                m_hWindows(MSTypes.Dialogs.SystemLog) = wndSystemLog
                wndSystemLog.InitializeServer(CType(m_tnCurrent, ServerItem).LSI)
                wndSystemLog.Show()
            Else
                Dim wndSystemLog As Elvivex.UI.SystemLogViewer
                wndSystemLog = m_hWindows(MSTypes.Dialogs.SystemLog)

                ' A viewer the user has closed stays in the registry but is disposed and cannot be
                ' shown again, so a fresh instance replaces it under the same key.
                If wndSystemLog.IsDisposed Then
                    wndSystemLog = New Elvivex.UI.SystemLogViewer(m_aryLsi)
                    m_hWindows(MSTypes.Dialogs.SystemLog) = wndSystemLog
                    wndSystemLog.InitializeServer(CType(m_tnCurrent, ServerItem).LSI)
                    wndSystemLog.Show()
                Else
                    ' An open viewer is restored and raised, then re-initialized with the
                    ' currently selected server, so selecting another server and clicking again
                    ' retargets the same window instead of opening a second one.
                    If wndSystemLog.WindowState = FormWindowState.Minimized Then wndSystemLog.WindowState = FormWindowState.Normal
                    wndSystemLog.BringToFront()
                    wndSystemLog.InitializeServer(CType(m_tnCurrent, ServerItem).LSI)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens or raises the live view for one camera. The key joins server ID and camera ID with a
    ''' hyphen: server 3 with camera 12 gives "3-12", and an lsi with no Server uses 0, giving
    ''' "0-12". lsi is passed ByRef but is only read here.
    ''' </summary>
    Private Sub LaunchLiveWindow(ByRef lsi As LocalServerItem, ByVal iCameraID As Integer, Optional ByVal bShowSelectors As Boolean = True)
        Dim wndExistingLive As LiveWindowEx
        Dim iServerID As Integer = 0

        If Not lsi.Server Is Nothing Then
            iServerID = lsi.Server.ServerID
        End If

        ' An existing window is reused only when one is registered for the key and
        ' SingleLiveWindow is on. With the option off, every call opens another window and the map
        ' entry is overwritten with the newest one.
        If m_hTaskLiveWindows.Contains(iServerID & "-" & iCameraID) And m_mOptions.SingleLiveWindow Then
            wndExistingLive = m_hTaskLiveWindows(iServerID & "-" & iCameraID)
            ' The key can point at a window the user closed and that is now disposed, so it is
            ' rebuilt with the same settings as the new-window branch below.
            If wndExistingLive Is Nothing OrElse wndExistingLive.IsDisposed Then
                wndExistingLive = New LiveWindowEx(m_aryLsi)
                wndExistingLive.Lsi = lsi
                wndExistingLive.TourTime = m_mOptions.LayoutCycleTime
                wndExistingLive.CameraID = iCameraID
                wndExistingLive.ShowSelectors = bShowSelectors

                If m_mOptions.LiveAlwaysOnTop Then
                    wndExistingLive.TopMost = True
                End If
                m_hTaskLiveWindows(iServerID & "-" & iCameraID) = wndExistingLive

                ' Every created live window is also appended to m_aryLiveWindows, which is kept
                ' apart from the per-key map that holds only the latest window for each key.
                m_aryLiveWindows.Add(wndExistingLive)

                wndExistingLive.Show()
            Else
                If wndExistingLive.WindowState = FormWindowState.Minimized Then wndExistingLive.WindowState = FormWindowState.Normal
                wndExistingLive.BringToFront()
            End If
        Else
            wndExistingLive = New LiveWindowEx(m_aryLsi)
            wndExistingLive.TourTime = m_mOptions.LayoutCycleTime
            wndExistingLive.Lsi = lsi

            If m_mOptions.LiveAlwaysOnTop Then
                wndExistingLive.TopMost = True
            End If
            wndExistingLive.CameraID = iCameraID
            wndExistingLive.ShowSelectors = bShowSelectors

            m_hTaskLiveWindows(iServerID & "-" & iCameraID) = wndExistingLive
            m_aryLiveWindows.Add(wndExistingLive)

            wndExistingLive.Show()
        End If

        ' Runs after all three outcomes, including merely raising an existing window, so with this
        ' option on the main layout is paused whenever a live view is requested; the pause toolbar
        ' button is handed over with the call.
        If m_mOptions.PauseMainScreenOnLive Then
            MainLayoutControl.SetToPaused(tsbPause)
        End If
    End Sub
    ''' <summary>
    ''' Shows the facility map of the selected node either embedded in the main panel or as a
    ''' separate owned window, and picks the four-camera or single variant from FMShow4Camera.
    ''' </summary>
    Private Sub LaunchFaciltyMapShow()

        Dim wndFM As FacilityMapShow
        Dim wndFM4Camera As FailityMapShow_4Camera

        ' Any other node type returns at once; every later cast of m_tnCurrent to FacilityMapNode
        ' depends on this check.
        If m_tnCurrent.Tag IsNot "FACILITYMAP_NODE" Then Return

        ' In embedded mode, the current camera layout and all controls in pnlFront are cleared
        ' first so the map takes over the whole panel.
        If m_mOptions.IntegrateFacilityMap Then
            m_Layout.ClearLayout()
            pnlFront.Controls.Clear()

            If m_mOptions.FMShow4Camera Then

                wndFM4Camera = New FailityMapShow_4Camera(CType(m_tnCurrent, Elvivex.UI.FacilityMapNode).FacilityMap, CType(m_tnCurrent, Elvivex.UI.FacilityMapNode).Lsi, pnlFront, m_Layout, m_aryLsi)
                wndFM4Camera.AryLsi = m_aryLsi

                wndFM4Camera.Owner = Me
                ' A Form must be non-top-level before it can be placed in another control's
                ' Controls collection, and the borderless style lets it sit inside the panel like
                ' an ordinary control.
                wndFM4Camera.TopLevel = False
                wndFM4Camera.FormBorderStyle = FormBorderStyle.None

                ' The window is sized to the panel once, at creation; the Left|Right anchor then
                ' stretches it horizontally as pnlFront changes width.
                wndFM4Camera.Width = pnlFront.Width
                wndFM4Camera.Height = pnlFront.Height
                wndFM4Camera.Anchor = AnchorStyles.Left Or AnchorStyles.Right
                wndFM4Camera.FormBorderStyle = FormBorderStyle.None

                ' The embedded map is registered on MainLayoutControl before SetMainLayoutToFM
                ' switches the main layout into map mode. Only after that is it added to the
                ' panel, shown and raised above the panel's other contents.
                MainLayoutControl.m_FourCameraFM = wndFM4Camera

                MainLayoutControl.SetMainLayoutToFM()

                pnlFront.Controls.Add(wndFM4Camera)
                wndFM4Camera.Show()
                wndFM4Camera.BringToFront()
            Else

                ' This is the embedded single-camera variant. Integrated is set to True only here;
                ' the floating branches leave it at its default.
                wndFM = New FacilityMapShow(CType(m_tnCurrent, Elvivex.UI.FacilityMapNode).FacilityMap, CType(m_tnCurrent, Elvivex.UI.FacilityMapNode).Lsi, pnlFront, m_Layout, m_aryLsi)
                wndFM.Integrated = True
                wndFM.AryLsi = m_aryLsi
                wndFM.Owner = Me
                wndFM.TopLevel = False
                wndFM.FormBorderStyle = FormBorderStyle.None
                wndFM.Width = pnlFront.Width
                wndFM.Height = pnlFront.Height
                wndFM.Anchor = AnchorStyles.Left Or AnchorStyles.Right
                wndFM.FormBorderStyle = FormBorderStyle.None
                ' The single-camera map goes into a different MainLayoutControl field than the
                ' four-camera one, but the same SetMainLayoutToFM call follows.
                MainLayoutControl.m_SingleCameraFM = wndFM

                MainLayoutControl.SetMainLayoutToFM()
                pnlFront.Controls.Add(wndFM)
                wndFM.Show()
                wndFM.BringToFront()
            End If
        Else
            ' Floating mode uses the single-instance registry with a separate entry per variant. A
            ' four-camera and a single map window can therefore both be open if FMShow4Camera
            ' changes between calls.
            If m_mOptions.FMShow4Camera Then
                If IsNothing(m_hWindows(MSTypes.Dialogs.FacilityMapShow4Camera)) Then
                    wndFM4Camera = New FailityMapShow_4Camera(CType(m_tnCurrent, Elvivex.UI.FacilityMapNode).FacilityMap, CType(m_tnCurrent, Elvivex.UI.FacilityMapNode).Lsi, pnlFront, m_Layout, m_aryLsi)
                    wndFM4Camera.AryLsi = m_aryLsi
                    m_hWindows(MSTypes.Dialogs.FacilityMapShow4Camera) = wndFM4Camera
                    ' Owner keeps the floating map above the main form and minimizes it along with
                    ' it.
                    wndFM4Camera.Owner = Me
                    wndFM4Camera.Show()
                    wndFM4Camera.BringToFront()
                Else
                    wndFM4Camera = m_hWindows(MSTypes.Dialogs.FacilityMapShow4Camera)
                    If wndFM4Camera.IsDisposed Then
                        wndFM4Camera = New FailityMapShow_4Camera(CType(m_tnCurrent, Elvivex.UI.FacilityMapNode).FacilityMap, CType(m_tnCurrent, Elvivex.UI.FacilityMapNode).Lsi, pnlFront, m_Layout, m_aryLsi)
                        wndFM4Camera.AryLsi = m_aryLsi
                        m_hWindows(MSTypes.Dialogs.FacilityMapShow4Camera) = wndFM4Camera
                        wndFM4Camera.Owner = Me
                        wndFM4Camera.Show()
                        wndFM4Camera.BringToFront()
                    Else
                        ' An existing floating map is only restored and raised; it keeps the map
                        ' it was built with even if a different facility map node is now selected.
                        If wndFM4Camera.WindowState = FormWindowState.Minimized Then wndFM4Camera.WindowState = FormWindowState.Normal
                        wndFM4Camera.BringToFront()
                    End If
                End If
            Else
                If IsNothing(m_hWindows(MSTypes.Dialogs.FacilityMapShow)) Then
                    wndFM = New FacilityMapShow(CType(m_tnCurrent, Elvivex.UI.FacilityMapNode).FacilityMap, CType(m_tnCurrent, Elvivex.UI.FacilityMapNode).Lsi, pnlFront, m_Layout, m_aryLsi)
                    wndFM.AryLsi = m_aryLsi
                    m_hWindows(MSTypes.Dialogs.FacilityMapShow) = wndFM
                    wndFM.Owner = Me
                    wndFM.Show()
                    wndFM.BringToFront()
                Else
                    wndFM = m_hWindows(MSTypes.Dialogs.FacilityMapShow)

                    If wndFM.IsDisposed Then
                        wndFM = New FacilityMapShow(CType(m_tnCurrent, Elvivex.UI.FacilityMapNode).FacilityMap, CType(m_tnCurrent, Elvivex.UI.FacilityMapNode).Lsi, pnlFront, m_Layout, m_aryLsi)
                        wndFM.AryLsi = m_aryLsi
                        m_hWindows(MSTypes.Dialogs.FacilityMapShow) = wndFM
                        wndFM.Owner = Me
                        wndFM.Show()
                        wndFM.BringToFront()
                    Else
                        ' As in the four-camera branch, the open window is raised without being
                        ' rebuilt for the current node.
                        If wndFM.WindowState = FormWindowState.Minimized Then wndFM.WindowState = FormWindowState.Normal
                        wndFM.BringToFront()
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens or raises the single alarm window and, when an event is given, adds that event under
    ''' the camera name; passing Nothing only brings the window up.
    ''' </summary>
    Private Sub LaunchAlarmWindow(ByVal sei As ServerEventItem, ByVal strCamName As String)
        Me.Cursor = Cursors.WaitCursor

        Try
            Dim wndAlarms As AlarmWindowShow

            ' Same registry pattern as the other dialogs; the server list is assigned to AryLsi
            ' only when a window is created.
            If IsNothing(m_hWindows(MSTypes.Dialogs.AlarmWindow)) Then
                wndAlarms = New AlarmWindowShow()
                m_hWindows(MSTypes.Dialogs.AlarmWindow) = wndAlarms
                wndAlarms.AryLsi = m_aryLsi
                wndAlarms.Show()
            Else
                wndAlarms = m_hWindows(MSTypes.Dialogs.AlarmWindow)

                If wndAlarms.IsDisposed Then
                    wndAlarms = New AlarmWindowShow()
                    m_hWindows(MSTypes.Dialogs.AlarmWindow) = wndAlarms
                    wndAlarms.AryLsi = m_aryLsi
                    wndAlarms.Show()
                Else
                    If wndAlarms.WindowState = FormWindowState.Minimized Then wndAlarms.WindowState = FormWindowState.Normal
                    wndAlarms.BringToFront()
                End If
            End If

            ' The event is added whether the window was just created, rebuilt or already open,
            ' because wndAlarms now holds whichever instance is registered.
            If Not sei Is Nothing Then
                wndAlarms.AddNewAlarmEvent(sei, strCamName, Nothing)
            End If
        Catch ex As Exception
        End Try
        ' Exceptions raised while opening or feeding the window are caught and ignored, so
        ' execution reaches this reset of the wait cursor set at the start.
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Launchs the load balancing.	
    ''' </summary>
    ''' <param name="sender">The sender.</param>
    ''' <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
    Private Sub mnuLoadBalancing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLoadBalancing.Click
        ' The server list is passed only when a window is created; an already open balancing
        ' window is raised without being given m_aryLsi again.
        If IsNothing(m_hWindows(MSTypes.Dialogs.LoadBalancing)) Then
            Dim wndBalancing As New Elvivex.UI.LoadBalancing
            m_hWindows(MSTypes.Dialogs.LoadBalancing) = wndBalancing
            wndBalancing.SetLsiArray(m_aryLsi)
            wndBalancing.Show()
        Else
            Dim wndBalancing As Elvivex.UI.LoadBalancing
            wndBalancing = m_hWindows(MSTypes.Dialogs.LoadBalancing)

            If wndBalancing.IsDisposed Then
                wndBalancing = New Elvivex.UI.LoadBalancing
                m_hWindows(MSTypes.Dialogs.LoadBalancing) = wndBalancing
                wndBalancing.SetLsiArray(m_aryLsi)
                wndBalancing.Show()
            Else
                If wndBalancing.WindowState = FormWindowState.Minimized Then wndBalancing.WindowState = FormWindowState.Normal
                wndBalancing.BringToFront()
            End If
        End If
    End Sub

    Private Sub mnuSynchronizedPlayer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSynchronizedPlayer.Click
        ' The caching mode is read from m_mOptions only at creation, so a change to
        ' UseSynchCachingMode affects the next new player window, not one already open.
        If IsNothing(m_hWindows(MSTypes.Dialogs.SynchronizedPlayer)) Then
            Dim wndSynchronizedPlayer As New Elvivex.UI.SynchPlayerOverview(m_aryLsi)
            wndSynchronizedPlayer.UseSynchCachingMode(m_mOptions.UseSynchCachingMode)
            m_hWindows(MSTypes.Dialogs.SynchronizedPlayer) = wndSynchronizedPlayer
            wndSynchronizedPlayer.Show()
        Else
            Dim wndSynchronizedPlayer As Elvivex.UI.SynchPlayerOverview
            wndSynchronizedPlayer = m_hWindows(MSTypes.Dialogs.SynchronizedPlayer)

            If wndSynchronizedPlayer.IsDisposed Then
                wndSynchronizedPlayer = New Elvivex.UI.SynchPlayerOverview(m_aryLsi)
                m_hWindows(MSTypes.Dialogs.SynchronizedPlayer) = wndSynchronizedPlayer
                wndSynchronizedPlayer.UseSynchCachingMode(m_mOptions.UseSynchCachingMode)
                wndSynchronizedPlayer.Show()
            Else
                If wndSynchronizedPlayer.WindowState = FormWindowState.Minimized Then wndSynchronizedPlayer.WindowState = FormWindowState.Normal
                wndSynchronizedPlayer.BringToFront()
            End If
        End If
    End Sub
    Private Sub mnuUsers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUsers.Click
        ' The wait cursor covers construction of the users window, which is built with no
        ' arguments and follows the same single-instance pattern.
        Me.Cursor = Cursors.WaitCursor
        If IsNothing(m_hWindows(MSTypes.Dialogs.MonitorUsers)) Then

            Dim wndMonitorUsers As New MonitorUsers()
            m_hWindows(MSTypes.Dialogs.MonitorUsers) = wndMonitorUsers

            wndMonitorUsers.Show()
        Else
            Dim wndMonitorUsers As MonitorUsers

            wndMonitorUsers = m_hWindows(MSTypes.Dialogs.MonitorUsers)

            If wndMonitorUsers.IsDisposed Then
                wndMonitorUsers = New MonitorUsers()
                m_hWindows(MSTypes.Dialogs.MonitorUsers) = wndMonitorUsers
                wndMonitorUsers.Show()
            Else
                If wndMonitorUsers.WindowState = FormWindowState.Minimized Then wndMonitorUsers.WindowState = FormWindowState.Normal
                wndMonitorUsers.BringToFront()
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Instant replay windows are always one per server/camera key. They use the same
    ''' "serverID-cameraID" format as live windows but a separate map, and no option allows
    ''' duplicates.
    ''' </summary>
    Private Sub LaunchInstantReplay(ByRef lsi As LocalServerItem, ByVal iCameraID As Integer)
        Dim wndExistingInstantReplay As Last30SecVideo
        Dim iServerID As Integer = 0
        ' Last30SecVideo receives a fresh list that holds only this one server, not the shared
        ' m_aryLsi.
        Dim aryLsi As New ArrayList

        If Not lsi.Server Is Nothing Then
            iServerID = lsi.Server.ServerID
        End If

        If m_hTaskInstantReplayWindows.Contains(iServerID & "-" & iCameraID) Then
            wndExistingInstantReplay = m_hTaskInstantReplayWindows(iServerID & "-" & iCameraID)
            If wndExistingInstantReplay Is Nothing OrElse wndExistingInstantReplay.IsDisposed Then
                aryLsi.Add(lsi)
                wndExistingInstantReplay = New Last30SecVideo(aryLsi)
                ' UniqueServerID is set only when the server object exists; otherwise the window
                ' keeps its default while the key still uses server ID 0.
                If Not lsi.Server Is Nothing Then
                    wndExistingInstantReplay.UniqueServerID = lsi.Server.UniqueServerID
                End If
                wndExistingInstantReplay.CameraID = iCameraID

                m_hTaskInstantReplayWindows(iServerID & "-" & iCameraID) = wndExistingInstantReplay

                wndExistingInstantReplay.Show()
            Else
                If wndExistingInstantReplay.WindowState = FormWindowState.Minimized Then wndExistingInstantReplay.WindowState = FormWindowState.Normal
                wndExistingInstantReplay.BringToFront()
            End If
        Else
            aryLsi.Add(lsi)

            wndExistingInstantReplay = New Last30SecVideo(aryLsi)
            If Not lsi.Server Is Nothing Then
                wndExistingInstantReplay.UniqueServerID = lsi.Server.UniqueServerID
            End If
            wndExistingInstantReplay.CameraID = iCameraID

            m_hTaskInstantReplayWindows(iServerID & "-" & iCameraID) = wndExistingInstantReplay

            wndExistingInstantReplay.Show()
        End If
    End Sub

#End Region

#Region "ToolStrip"

    ''' <summary>
    ''' Each toolbar item flips its own check, shows or hides the matching strip, and stores the new
    ''' state in m_mOptions so the choice is kept as an option.
    ''' </summary>
    Private Sub mnuToolbarsLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolbarsLogin.Click
        mnuToolbarsLogin.Checked = Not mnuToolbarsLogin.Checked
        tsUserInformation.Visible = mnuToolbarsLogin.Checked

        m_mOptions.LoginToolbar = mnuToolbarsLogin.Checked
    End Sub

    Private Sub mnuToolbarLayouts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolbarLayouts.Click
        mnuToolbarLayouts.Checked = Not mnuToolbarLayouts.Checked
        tsLayouts.Visible = mnuToolbarLayouts.Checked

        m_mOptions.LayoutToolbar = mnuToolbarLayouts.Checked
    End Sub

    ''' <summary>
    ''' The server status strip follows the same toggle-and-store pattern as the toolbars.
    ''' </summary>
    Private Sub mnuServerStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuServerStatus.Click
        mnuServerStatus.Checked = Not mnuServerStatus.Checked
        ssServers.Visible = mnuServerStatus.Checked

        m_mOptions.ServerStatusBar = mnuServerStatus.Checked
    End Sub

    Private Sub mnuToolbarWidescreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolbarWidescreen.Click
        mnuToolbarWidescreen.Checked = Not mnuToolbarWidescreen.Checked
        tssWidescreen.Visible = mnuToolbarWidescreen.Checked

        m_mOptions.WideLayoutToolbar = mnuToolbarWidescreen.Checked
    End Sub

#End Region

#Region "Layouts"

    ''' <summary>
    ''' Resets every layout button and the player buttons to their normal image. Click handlers call
    ''' this first and then swap in the pressed image for the chosen button, so exactly one layout
    ''' button looks pressed.
    ''' </summary>
    Private Sub InitalizeLayoutButtons()

        tsVideoPlayer.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Single_Mode)
        ' The pause button keeps its pressed image while its Tag holds "Paused", so resetting the
        ' layout images does not hide the pause state.
        If tsbPause.Tag Is "Paused" Then
            tsbPause.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Pause_Down)
        Else
            tsbPause.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Pause)
        End If
        tsSynchPlayer.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.SynchPlayer)

        tsbLayout1.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Lay1)
        tsbLayout4.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Lay4)
        tsbLayout8.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Lay8)
        tsbLayout9.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Lay9)
        tsbLayout10.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Lay10)
        tsbLayout13.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Lay13)
        tsbLayout13_2.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Lay13_2)
        tsbLayout16.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Lay16)
        tsbLayout19.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Lay19)
        tsbLayout25.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Lay25)
        tsbLayout32.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Lay32)

        tsbLayoutWide18.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.WideScreen6x3_18)
        tsbLayoutWide24.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.WideScreen8x3_24)
    End Sub

    ''' <summary>
    ''' Handles both the toolbar button and the matching menu item, so either path updates the
    ''' toolbar image. The image changes even when m_Layout is Nothing; only the layout switch is
    ''' skipped.
    ''' </summary>
    Private Sub tsbLayout1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLayout1.Click, mnu1CameraLayout.Click
        InitalizeLayoutButtons()
        tsbLayout1.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Lay1_Down)

        If Not m_Layout Is Nothing Then

            m_Layout.LayoutButton1Pressed(pnlFront)
        End If


    End Sub

    ''' <summary>
    ''' Same sequence as the one-camera handler, repeated below for each grid size with its own
    ''' image and m_Layout method.
    ''' </summary>
    Private Sub tsbLayout4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLayout4.Click, mnu4CameraLayout.Click
        InitalizeLayoutButtons()
        tsbLayout4.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Lay4_Down)
        If Not m_Layout Is Nothing Then

            m_Layout.LayoutButton4Pressed(pnlFront)
        End If


    End Sub

    Private Sub tsbLayout8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLayout8.Click, mnu8CameraLayout.Click
        InitalizeLayoutButtons()
        tsbLayout8.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Lay8_Down)
        If Not m_Layout Is Nothing Then

            m_Layout.LayoutButton8Pressed(pnlFront)
        End If


    End Sub

    Private Sub tsbLayout9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLayout9.Click, mnu9CameraLayout.Click
        InitalizeLayoutButtons()
        tsbLayout9.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Lay9_Down)
        If Not m_Layout Is Nothing Then

            m_Layout.LayoutButton9Pressed(pnlFront)
        End If


    End Sub

    Private Sub tsbLayout10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLayout10.Click, mnu10CameraLayout.Click
        InitalizeLayoutButtons()
        tsbLayout10.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Lay10_Down)
        If Not m_Layout Is Nothing Then

            m_Layout.LayoutButton10Pressed(pnlFront)
        End If


    End Sub

    Private Sub tsbLayout13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLayout13.Click, mnu13CameraLayout.Click
        InitalizeLayoutButtons()
        tsbLayout13.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Lay13_Down)
        If Not m_Layout Is Nothing Then

            m_Layout.LayoutButton13Pressed(pnlFront)
        End If


    End Sub

    Private Sub tsbLayout13_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLayout13_2.Click, mnu13CameraLayout2.Click
        InitalizeLayoutButtons()
        tsbLayout13_2.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Lay13_2_Down)
        If Not m_Layout Is Nothing Then

            ' The second 13-camera button maps to LayoutButton13bPressed rather than
            ' LayoutButton13Pressed, and it has its own pressed image.
            m_Layout.LayoutButton13bPressed(pnlFront)
        End If


    End Sub

    Private Sub tsbLayout16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLayout16.Click, mnu16CameraLayout.Click
        InitalizeLayoutButtons()
        tsbLayout16.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Lay16_Down)
        If Not m_Layout Is Nothing Then

            m_Layout.LayoutButton16Pressed(pnlFront)
        End If


    End Sub

    Private Sub tsbLayout19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLayout19.Click, mnu19CameraLayout.Click
        InitalizeLayoutButtons()
        tsbLayout19.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Lay19_Down)
        If Not m_Layout Is Nothing Then

            m_Layout.LayoutButton19Pressed(pnlFront)
        End If


    End Sub


    Private Sub tsbLayout25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLayout25.Click, mnu25CameraLayout.Click
        InitalizeLayoutButtons()
        tsbLayout25.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Lay25_Down)
        If Not m_Layout Is Nothing Then

            m_Layout.LayoutButton25Pressed(pnlFront)
        End If


    End Sub

    Private Sub tsbLayout32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLayout32.Click, mnu32CameraLayout.Click
        InitalizeLayoutButtons()
        tsbLayout32.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Lay32_Down)
        If Not m_Layout Is Nothing Then

            m_Layout.LayoutButton36Pressed(pnlFront)
        End If


    End Sub

#End Region

#Region "Wide Layouts"

    ''' <summary>
    ''' These handlers list only their toolbar button in Handles, unlike the standard layouts, which
    ''' also take a menu item.
    ''' </summary>
    Private Sub tsbLayoutWide18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLayoutWide18.Click
        InitalizeLayoutButtons()
        tsbLayoutWide18.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.WideScreen6x3_18_Down)
        If Not m_Layout Is Nothing Then

            m_Layout.LayoutButtonWide18Pressed(pnlFront)
        End If


    End Sub

    Private Sub tsbLayoutWide24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLayoutWide24.Click
        InitalizeLayoutButtons()
        tsbLayoutWide24.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.WideScreen8x3_24_Down)

        If Not m_Layout Is Nothing Then
            ' pnlFront is handed over as the target panel, as in every layout handler, after the
            ' pressed wide image is set.
            m_Layout.LayoutButtonWide24Pressed(pnlFront)
        End If

    End Sub

#End Region

End Class
