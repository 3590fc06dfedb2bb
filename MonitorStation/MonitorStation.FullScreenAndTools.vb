' Keeps the main monitoring form's screen layout and menu commands working. Camera type
' definitions are refreshed once on a background thread: each connected server's type version is
' compared with the versions held locally, and any missing list is fetched from that server and
' saved. Camera up/down events are applied in turn to the tree nodes, the layout, the server's
' camera objects and the streaming status table. Full screen is left either through
' ToggleFullScreenMode or through a custom window message, and both paths move pnlFront between
' pnlMain and the form itself. The left tree area has a drag splitter and stacked bottom panels,
' and the top toolbar panel is rebuilt in a fixed order whenever a strip is shown or hidden.
Imports Elvivex.LIB
Imports Elvivex.UI
Imports Elvivex.RES

Partial Public Class MonitorStation
    Inherits Form

    'Application Options

    '-------Full Screeen
    Const tbIDC_MAXIMIZE As Integer = 2026

    '-------move

    Private Sub UpdateIPCTypesThread()
        ' Once the field holds a thread, later calls return at once, so the refresh runs only once
        ' while that field stays set.
        If Not m_updateIPCTypeThread Is Nothing Then Exit Sub

        ' updateIPCType runs off the UI thread, so the server round trips it makes don't block the
        ' form.
        m_updateIPCTypeThread = New Threading.Thread(AddressOf updateIPCType)
        m_updateIPCTypeThread.Start()

    End Sub

    Private Sub updateIPCType()

        ' The version list is read once and not updated during the loop, so two servers reporting
        ' the same missing version each fetch and save their list.
        Dim ipctypeVersions As ArrayList = IPCTypeResourceClient.supportIPCTypeVersions()

        'initialize IPCType from resource
        IPCTypeResourceClient.InitializeIPCTypes()

        For Each lsi As LocalServerItem In m_aryLsi
            If Not lsi.Server Is Nothing Then
                Dim ipctypeVersion As String = lsi.Server.IPCTypeVersion
                'upgrade support
                If (ipctypeVersion Is Nothing OrElse ipctypeVersion = "") Then
                    ' A server that reports no version is treated as version 4.0.
                    ipctypeVersion = "4.0"
                End If
                ' A list is fetched only when the version is neither held locally nor the default.
                ' For example, a server reporting "5.1", with local versions "4.0" and "5.0" and a
                ' different default, gets its camera types fetched and saved under "5.1".
                If Not ipctypeVersions.Contains(ipctypeVersion) AndAlso ipctypeVersion <> IPCTypeResourceClient.DefaultVersion Then

                    Dim cameraTypeList As Collection = CommandChannelCommands.GetCameraTypeList(lsi)
                    ' A fetch that returns Nothing or an empty collection saves nothing, so that
                    ' version stays unsaved.
                    If Not cameraTypeList Is Nothing AndAlso cameraTypeList.Count > 0 Then
                        ' The save is marked as a critical region, so the host treats an abort or
                        ' failure during it as one that may affect the whole application domain.
                        Threading.Thread.BeginCriticalRegion()
                        IPCTypeResourceClient.SaveIPCTypes(ipctypeVersion, cameraTypeList)
                        Threading.Thread.EndCriticalRegion()
                    End If

                End If

            End If

        Next
    End Sub

    ''' <summary>
    ''' This is also called directly with Nothing arguments after full screen is left, so the layout
    ''' follows the restored panel size.
    ''' </summary>
    Private Sub pnlFront_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlFront.SizeChanged
        If Not m_Layout Is Nothing Then
            m_Layout.ChangePanelSize()
        End If
    End Sub

    ''' <summary>
    ''' sei.iData1 is matched as a server ID and sei.iData2 as a camera ID, and bActive is stored in
    ''' IsDown. Any exception is swallowed, so a failure partway keeps the updates already made and
    ''' skips the rest.
    ''' </summary>
    Private Sub SetCameraStatus(ByRef sei As ServerEventItem, ByVal bActive As Boolean)
        'handle the CAMERA DOWN events
        Try
            ' Stays 0 when no connected server matches iData1, and that 0 is then passed to
            ' SetCameraActive.
            Dim nServerID As Long
            For Each tn As TreeNode In tvNetwork.Nodes
                Dim tag As Object = tn.Tag
                If tag = "IPSERVERS_NODE" _
                    OrElse tag = "SERVERGROUP_NODE" Then

                    For Each ipsNode As TreeNode In tn.Nodes
                        ' Is compares references, so the Tag must hold the same string instance as
                        ' this literal. Equal text held in another instance would not match.
                        If ipsNode.Tag Is "IPSERVER_NODE" AndAlso CType(ipsNode, ServerItem).LSI.Server IsNot Nothing AndAlso CType(ipsNode, ServerItem).LSI.Server.ServerID = sei.iData1 Then
                            'loop thru all cameras
                            For Each cn As TreeNode In ipsNode.Nodes
                                ' Camera IDs are compared only inside the server node already
                                ' matched by ID.
                                If cn.Tag Is "IPCameraItem" AndAlso CType(cn, CameraItem).CameraID = sei.iData2 Then
                                    CType(cn, CameraItem).SetCameraStatus(bActive)
                                End If
                            Next

                        End If
                    Next
                End If
            Next
            If Not m_Layout Is Nothing Then
                m_Layout.SetCameraWarning(bActive, sei.iData1, sei.iData2)
            End If

            For Each lsi As LocalServerItem In m_aryLsi
                If Not lsi.Server Is Nothing AndAlso lsi.Server.ServerID = sei.iData1 Then
                    nServerID = lsi.Server.UniqueServerID
                    ' Exit For leaves only the camera loop. If several entries share the ServerID,
                    ' each is updated, and nServerID takes the UniqueServerID of the last one.
                    For Each cam As camera In lsi.Server.Cameras
                        If cam.CameraID = sei.iData2 Then
                            cam.IsDown = bActive
                            Exit For
                        End If
                    Next
                End If
            Next
            ' The streaming status is keyed by camera ID plus UniqueServerID, not by the ServerID
            ' carried in the event.
            DataStreamingControl.CameraStatus.SetCameraActive(sei.iData2, nServerID, bActive)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' One SetupContainer window is kept in m_hWindows and reused. The cursor is reset on every
    ''' exit path. For a node that is not a camera, nothing opens.
    ''' </summary>
    Private Sub mnuCameraProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCameraProperties.Click
        If m_tnCurrent Is Nothing Then Exit Sub
        Cursor = Cursors.WaitCursor
        If m_tnCurrent.Tag Is "IPCameraItem" Then
            Dim ic As CameraItem = m_tnCurrent
            If ic.LSI.Server Is Nothing Then
                Cursor = Cursors.Default
                Exit Sub
            End If
            ' While the server is using its backup database, camera setup is refused.
            If ic.LSI.Server.UseBackupDB Then
                MessageBox.Show(My.Resources.ErrorDatabaseDown, My.Resources.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Cursor = Cursors.Default
                Exit Sub
            End If
            Dim frm As SetupContainer
            ' There are three cases: no window yet, a stored window that has been closed
            ' (disposed), and a window still open.
            If m_hWindows(MSTypes.Dialogs.SetupContainer) Is Nothing Then
                frm = New SetupContainer(m_aryLsi, m_mOptions.CurrentUserName, m_mOptions.CurrentPassword, Not m_mOptions.ShowCustomerInfo)
                m_hWindows(MSTypes.Dialogs.SetupContainer) = frm
                frm.MaintenanceMode = m_mOptions.UseMaintenaceMode
                frm.needResizeForm(VITypes.SetupContainerFormSize.windowForCameraSetup)
                frm.Show()
                frm.setCurrentCameraItem(ic, False)
            Else
                frm = m_hWindows(MSTypes.Dialogs.SetupContainer)
                If frm.IsDisposed Then
                    frm = New SetupContainer(m_aryLsi, m_mOptions.CurrentUserName, m_mOptions.CurrentPassword, Not m_mOptions.ShowCustomerInfo)
                    m_hWindows(MSTypes.Dialogs.SetupContainer) = frm
                    frm.needResizeForm(VITypes.SetupContainerFormSize.windowForCameraSetup)
                    frm.MaintenanceMode = m_mOptions.UseMaintenaceMode
                    frm.Show()
                    frm.setCurrentCameraItem(ic, False)
                Else
                    ' A minimized window is restored before it is switched to this camera and
                    ' brought forward.
                    If frm.WindowState = FormWindowState.Minimized Then
                        frm.WindowState = FormWindowState.Normal
                    End If
                    frm.setCurrentCameraItem(ic, False)
                    frm.BringToFront()
                End If
            End If
        End If
        Cursor = Cursors.Default

    End Sub

    Private Sub mnuFullScreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFullScreen.Click
        ToggleFullScreenMode()
    End Sub

    ''' <summary>
    ''' The handler is created on the first call with the form's handle, so bFullScreen is False
    ''' then and the first call always enters full screen. Later calls read bIsFullScreen before
    ''' SetFullScreen, giving the state being left.
    ''' </summary>
    Public Sub ToggleFullScreenMode()
        Dim hwnd As IntPtr = Me.Handle
        Dim bFullScreen As Boolean = False
        ' Static locals keep their values per form instance across calls; the player size saved on
        ' entering is checked on leaving.
        Static iLayoutWidth As Integer = 0
        Static iLayoutHeight As Integer = 0

        If hwnd = IntPtr.Zero Then
            Exit Sub
        End If
        If m_FullScreenHandler Is Nothing Then
            m_FullScreenHandler = New FullScreenHandler(hwnd)
        Else
            bFullScreen = m_FullScreenHandler.bIsFullScreen
        End If
        If m_FullScreenHandler Is Nothing Then Exit Sub
        Try
            If Not bFullScreen Then
                ' The panel size is recorded only on entering, before the panels move.
                m_FSWidth = pnlFront.Width
                m_FSHeight = pnlFront.Height
            End If
            m_FullScreenHandler.SetFullScreen()

            If Not bFullScreen Then
                ' The player size is taken before the form is maximized. On leaving, a positive
                ' width leads to SetFileStreamingBackToDefault.
                m_Layout.GetCurrentPlayerSize(iLayoutWidth, iLayoutHeight)

                Me.WindowState = FormWindowState.Maximized
                Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                tscMainToolsStripContainer.Visible = False
                ' pnlFront is detached from pnlMain and added to the borderless maximized form
                ' itself so that it covers it. The tree panel is left out until full screen ends.
                pnlMain.Controls.Remove(pnlFront)
                pnlMain.Controls.Remove(pnlTreeView)
                Me.Controls.Add(pnlFront)
                m_Layout.SetFullScreenFileStreaming(Me.Width, Me.Height)
            Else
                Me.WindowState = FormWindowState.Normal
                tscMainToolsStripContainer.Visible = True
                Me.Controls.Remove(pnlFront)
                ' The docks are set again before the panels are re-added. WinForms lays out docked
                ' controls starting from the last one added, so pnlTreeView takes the left edge
                ' first and pnlFront fills the rest.
                pnlFront.Dock = DockStyle.Fill
                pnlTreeView.Dock = DockStyle.Left
                pnlMain.Controls.Add(pnlFront)
                pnlMain.Controls.Add(pnlTreeView)

                Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
                pnlFront_SizeChanged(Nothing, Nothing)
                If iLayoutWidth > 0 Then
                    m_Layout.SetFileStreamingBackToDefault()
                End If


            End If
        Catch ex As Exception
            ' The exception goes on to the caller with no rollback, so a failure midway leaves the
            ' panels where they were moved.
            Throw ex

        End Try
    End Sub

    '---------------------------------------------------------------
    ' This function will trace thru Windows messages to detect when 
    ' the button on the maximized child window is being clicked 
    '---------------------------------------------------------------
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' Message 2026 restores the normal layout with the same steps as the leave branch of
        ' ToggleFullScreenMode. It does not call SetFullScreen, and it resets file streaming
        ' without checking the saved player width.
        If m.Msg = tbIDC_MAXIMIZE Then
            Me.WindowState = FormWindowState.Normal
            tscMainToolsStripContainer.Visible = True
            Me.Controls.Remove(pnlFront)
            pnlFront.Dock = DockStyle.Fill
            pnlTreeView.Dock = DockStyle.Left
            pnlMain.Controls.Add(pnlFront)
            pnlMain.Controls.Add(pnlTreeView)
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            pnlFront_SizeChanged(Nothing, Nothing)
            m_Layout.SetFileStreamingBackToDefault()
        End If

        ' Every message, including 2026, is still passed to the base handler.
        MyBase.WndProc(m)
    End Sub

    Private Sub mnuLiveAudio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLiveAudio.Click
    End Sub

    ''' <summary>
    ''' All cameras on connected servers are scanned, and the scan does not stop at the first PTZ
    ''' match.
    ''' </summary>
    Private Sub mnuPtz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPtz.Click
        Dim bHaveCam As Boolean = False
        For Each lsi As LocalServerItem In m_aryLsi
            If Not lsi.Server Is Nothing Then
                For Each cam As camera In lsi.Server.Cameras
                    If cam.IPCType.IsPTZ Then
                        bHaveCam = True
                    End If
                Next
            End If
        Next

        If Not bHaveCam Then
            MessageBox.Show(My.Resources.PTZ_Error_No_Camera, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' The cursor is reset on this error path.
            Cursor = Cursors.Default
            Exit Sub
        End If

        Dim frm As New PTZOperations(m_aryLsi, m_mOptions.PTZCycleTime)
        ' The layout item text is split on underscores. Only text with exactly four parts
        ' preselects a camera, taken from the third part: "a_b_17_c" gives camera 17. CInt throws
        ' if that part isn't numeric.
        Dim strLayoutItemText As String = CameraLayoutItem.m_CurrentLayoutItem
        If Not strLayoutItemText Is Nothing Then
            Dim strCameras As String() = strLayoutItemText.Split("_"c)
            If strCameras.Length() = 4 Then
                frm.InitialCameraID = CInt(strCameras(2))
            End If
        End If
        frm.Show()

    End Sub

    Private Sub mnuExportData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExportData.Click
        Dim frm As New ExportSecurityData(m_aryLsi)
        frm.Show()
    End Sub

    ''' <summary>
    ''' The splitter drag works by setting this flag on mouse down, resizing on each move while it
    ''' is set, and clearing it on mouse up.
    ''' </summary>
    Private Sub pnlMove_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlMove.MouseDown
        m_bMoveMouseDown = True
    End Sub

    Private Sub pnlMove_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlMove.MouseEnter
        Cursor = Cursors.SizeWE
    End Sub

    Private Sub pnlMove_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlMove.MouseLeave
        Cursor = Cursors.Arrow
    End Sub

    Private Sub pnlMove_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlMove.MouseMove
        If m_bMoveMouseDown = True Then 'move splitter
            Dim iCurX As Integer = Control.MousePosition.X
            ' Screen X minus the form's Left gives the new width. With the mouse at 500 and the
            ' form at 100, the panels become 400 wide and the search panel 396.
            iCurX = iCurX - Left
            pnlTreeView.Width = iCurX
            tvNetwork.Width = iCurX
            ptzIntegrated.Width = iCurX
            tcSearchNode.Width = iCurX - 4
            wpcAudio.Width = iCurX
        End If
    End Sub
    Private Sub pnlMove_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlMove.MouseUp
        m_bMoveMouseDown = False
    End Sub

    ''' <summary>
    ''' This works only on video file nodes. A denied permission exits without a message.
    ''' </summary>
    Private Sub mnuSaveFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveFile.Click
        Dim dlg As New SaveFileDialog
        Dim iCameraID As Integer = 0
        If m_tnCurrent Is Nothing Then Exit Sub

        If m_tnCurrent.Tag Is "VideoFile_Node" Then
            iCameraID = CType(m_tnCurrent, VideoFileItem).CameraID
            Dim strFileName As String = CType(m_tnCurrent, VideoFileItem).FileName
            ' Because And and AndAlso are evaluated left to right, the permission check runs only
            ' when AllUserData exists and security is enabled.
            If (Not CType(m_tnCurrent, VideoFileItem).Lsi.Server.AllUserData Is Nothing) And CType(m_tnCurrent, VideoFileItem).Lsi.Server.SecurityEnabled AndAlso Not _
             CType(m_tnCurrent, VideoFileItem).Lsi.Server.AllUserData.ClientSide_HasClipPermission(CType(m_tnCurrent, VideoFileItem).Lsi.UserName, CType(m_tnCurrent, VideoFileItem).Lsi.Password, iCameraID) Then
                Exit Sub
            End If

            With dlg
                .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                .Filter = "avi files (*.avi)|*.avi|wmv files (*.wmv)|*.wmv"
                ' Index 1 makes avi the default file type.
                .FilterIndex = 1
                .RestoreDirectory = True
                .CheckPathExists = False
                .AddExtension = True
                .AutoUpgradeEnabled = False
                .CreatePrompt = False
                .FileName = VI.GetVideoFileDisplayName(strFileName)
                .Title = "Download " & strFileName
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' The download window gets the chosen local path along with the server item,
                    ' camera and file name.
                    Dim frm As New MediaFileDownload(CType(m_tnCurrent, VideoFileItem).Lsi, iCameraID, strFileName, .FileName)
                    frm.Show()
                End If
            End With
        End If

    End Sub

    Private Sub mnuVideoFixer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuVideoFixer.Click
        Dim fo As New FixOptions()
        ' m_tnCurrent is read without a Nothing check, so this needs a selected node.
        If m_tnCurrent.Tag Is "VideoFile_Node" Then
            Dim vfi As VideoFileItem = m_tnCurrent
            fo.CameraID = vfi.CameraID
            fo.FileName = vfi.FileName
            CommandChannelCommands.FixMediaFile(fo, vfi.Lsi)
            ' The confirmation follows the request without inspecting any outcome of it.
            MessageBox.Show(My.Resources.FileFixRequested & vfi.FileName, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub mnuMediaFixer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMediaFixer.Click
        Dim mf As New FileFixerWizard()
        mf.Show()
    End Sub

    Private Sub mnuAxixJoystick_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAxixJoystick.Click
        Dim prConfig As New Process
        Try
            ' The external program's name comes from resources, and its arguments come from
            ' MS.GetAxisPtzCameras. Any failure to start it shows the error box.
            prConfig.StartInfo.FileName = My.Resources.AxisJoystick_FileName
            prConfig.StartInfo.Arguments = MS.GetAxisPtzCameras(m_aryLsi)    'the string with axis Products
            prConfig.StartInfo.WorkingDirectory = Application.StartupPath
            prConfig.StartInfo.CreateNoWindow = True
            prConfig.Start()
        Catch ex As Exception
            MessageBox.Show(My.Resources.ErrorNoAxisJoystick, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub mnuTestOnly_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTestOnly.Click

    End Sub

    Private Sub tmrMotion_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrMotion.Tick
        If m_Layout Is Nothing Then Exit Sub
        ' Icons are refreshed on each tick only once a layout exists.
        m_Layout.UpdateIcons()
    End Sub

    Private Sub mnuLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLicense.Click
        Dim frm As New ServerLicenseView(m_aryLsi)
        frm.Show()
    End Sub

    ''' <summary>
    ''' Under Mono a Top set inside a panel's own SizeChanged does not hold, so the panels are
    ''' stacked once the size change is done.
    ''' </summary>
    Private Sub TreePanel_SizeChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' BeginInvoke posts ResizeTreeView to the message queue, so it runs after the current size
        ' change has finished.
        BeginInvoke(New EventHandler(AddressOf Me.ResizeTreeView), sender, e)
    End Sub

    ''' <summary>
    ''' The strips of the top panel, in their order. Under Mono a hidden strip keeps its row, so the
    ''' rows below it don't move up and the last falls out of the panel; the panel therefore holds
    ''' only the visible strips, put back in this order whenever one is shown or hidden. Strips
    ''' moved to another edge stay there.
    ''' </summary>
    Private m_aryTopToolbars As New List(Of Control)
    ''' <summary>
    ''' Removing and re-adding strips raises VisibleChanged again. This flag makes those nested
    ''' calls return at once.
    ''' </summary>
    Private m_bStackingToolbars As Boolean

    Private Sub AddTopToolbar(ByVal ctl As Control)
        m_aryTopToolbars.Add(ctl)
        ' The order of AddTopToolbar calls sets the stacking order, and each visibility change of
        ' a strip triggers a re-stack.
        AddHandler ctl.VisibleChanged, AddressOf Me.StackTopToolbars
    End Sub

    Private Sub StackTopToolbars(ByVal sender As Object, ByVal e As EventArgs)
        Dim tsp As ToolStripPanel = tscMainToolsStripContainer.TopToolStripPanel
        ' While the panel or its container is hidden, as in full screen, nothing is moved.
        If m_bStackingToolbars OrElse Not tsp.Visible Then Exit Sub
        m_bStackingToolbars = True
        tsp.SuspendLayout()
        For Each ctl As Control In m_aryTopToolbars
            ' Only strips sitting in this panel are detached. Strips parented elsewhere keep a
            ' non-Nothing Parent and are skipped by both loops.
            If ctl.Parent Is tsp Then tsp.Controls.Remove(ctl)
        Next
        For Each ctl As Control In m_aryTopToolbars
            ' Detached strips are added back in list order only if visible, so hidden strips stay
            ' out of the panel and hold no row.
            If ctl.Parent Is Nothing AndAlso ctl.Visible Then tsp.Controls.Add(ctl)
        Next
        tsp.ResumeLayout()
        m_bStackingToolbars = False
    End Sub

    ''' <summary>
    ''' Panels are stacked from the bottom up, and the tree fills the rest. With a panel height of
    ''' 600 and heights of 21, 100 and 150, the audio panel's top is 579, search 479 and PTZ 329,
    ''' and the tree reaches down to 329.
    ''' </summary>
    Private Sub ResizeTreeView(ByVal sender As System.Object, ByVal e As System.EventArgs)
        wpcAudio.Top = pnlTreeView.Height - wpcAudio.Height
        tcSearchNode.Top = wpcAudio.Top - tcSearchNode.Height
        ptzIntegrated.Top = tcSearchNode.Top - ptzIntegrated.Height
        tvNetwork.Height = ptzIntegrated.Top - tvNetwork.Top
        ' Before loading, every width is forced to 204. After loading, the current heights are
        ' saved into the options instead.
        If m_bLoaded = False Then
            pnlTreeView.Width = 204
            tvNetwork.Width = 204
            ptzIntegrated.Width = 204
            tcSearchNode.Width = 204
            wpcAudio.Width = 204
        End If
        If m_bLoaded = True Then
            ' A height of exactly 21 is recorded as minimized, and any other height as expanded.
            If wpcAudio.Height = 21 Then
                m_tvOptions.IsAudioMin = True
            Else
                m_tvOptions.IsAudioMin = False
            End If

            If tcSearchNode.Height = 21 Then
                m_tvOptions.IsSearchMin = True
            Else
                m_tvOptions.IsSearchMin = False
            End If

            If ptzIntegrated.Height = 21 Then
                m_tvOptions.IsPtzMin = True
            Else
                m_tvOptions.IsPtzMin = False
            End If
        End If
    End Sub
    Private Sub mnuLeftPanel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLeftPanel.Click
        mnuLeftPanel.Checked = Not mnuLeftPanel.Checked
        If mnuLeftPanel.Checked = True Then
            pnlTreeView.Width = 204
            tvNetwork.Width = 204
            ptzIntegrated.Width = 204
            tcSearchNode.Width = 204
            wpcAudio.Width = 204
        Else
            ' Hiding only zeroes pnlTreeView's width, so the child controls keep their widths.
            pnlTreeView.Width = 0
        End If

    End Sub

    Private Sub tsLayouts_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles tsLayouts.ItemClicked

    End Sub

    Private Sub MonitorStation_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The panels are re-stacked at once on each form resize, without the BeginInvoke delay.
        ResizeTreeView(Nothing, Nothing)
    End Sub

    Private Sub mnuRestart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRestart.Click
        ' m_tnCurrent is read without a Nothing check. A restart is sent only for server nodes.
        If m_tnCurrent.Tag Is "IPSERVER_NODE" Then
            Dim lsi As LocalServerItem = CType(m_tnCurrent, ServerItem).LSI
            CommandChannelCommands.RestartService(lsi)
        End If
    End Sub
    Private Sub tsVideoPlayer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsVideoPlayer.Click
        mnuPlayer_Click(Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' The state passed for each button condition is Not HasCondition. Each call walks the whole
    ''' tree, so the cost grows with conditions times nodes.
    ''' </summary>
    Private Sub InitializeTaskButtons()
        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.Tasks.Count > 0 Then
                For Each vt As VITask In lsi.Tasks
                    For Each vc As TaskCondition In vt.Conditions
                        If vc.Type = TaskCondition.ConditionType.Button Then
                            UpdateTaskButtons(Not CType(vc, Button_Condition).HasCondition, CType(vc, Button_Condition).ButtonID)
                        End If
                    Next
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Task button nodes are visited in two places: under each IPSERVER_NODE's TASKBUTTONS_NODE and
    ''' directly under ALL_ACTION_NODES. Nodes under other roots are not visited.
    ''' </summary>
    Public Sub UpdateTaskButtons(ByVal bState As Boolean, ByVal iID As Integer)
        For Each tn As TreeNode In tvNetwork.Nodes
            Select Case tn.Tag
                Case "IPSERVERS_NODE"
                    For Each tnChild As TreeNode In tn.Nodes
                        If tnChild.Tag = "IPSERVER_NODE" Then
                            For Each tnIPChild As TreeNode In tnChild.Nodes
                                If tnIPChild.Tag Is "TASKBUTTONS_NODE" Then
                                    For Each tnTask As TreeNode In tnIPChild.Nodes
                                        ' The exact type is compared, so nodes of a class derived
                                        ' from TaskButtonNode are skipped.
                                        If tnTask.GetType Is GetType(TaskButtonNode) Then
                                            CType(tnTask, TaskButtonNode).UpdateImage(bState, iID)
                                        End If
                                    Next
                                End If
                            Next
                        End If
                    Next
                Case "ALL_ACTION_NODES"
                    For Each tnAllNodes As TreeNode In tn.Nodes
                        If tnAllNodes.GetType Is GetType(TaskButtonNode) Then
                            CType(tnAllNodes, TaskButtonNode).UpdateImage(bState, iID)
                        End If
                    Next
            End Select
        Next
    End Sub

    Private Sub tsbPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbPause.Click
        ' The Tag "Paused" marks the paused state. This branch restores the pause image and
        ' unpauses the layout; otherwise pausing is handed to MainLayoutControl with this button.
        If tsbPause.Tag Is "Paused" Then
            tsbPause.Image = ImageManagement.GetImage(ImageManagement.BitmapIds.Pause)
            tsbPause.Tag = "OK"
            m_Layout.SetToUnpaused()
        Else
            MainLayoutControl.SetToPaused(tsbPause)
        End If
    End Sub

    ''' <summary>
    ''' m_lsiReconnect must be set before this is called. It is read once, at the start, so a click
    ''' on another server while this one's question is open does not change the server reconnected.
    ''' A non-empty LoginMessage means a duplicate login, and the method ends without reconnecting.
    ''' </summary>
    Public Sub ReconnectServer()
        Dim lsi As LocalServerItem = m_lsiReconnect
        ' LoginMessage is read with Length, so it must not be Nothing.
        If lsi.LoginMessage.Length > 0 Then
            'Full message, at which it is displayed that the user has the same account, and to login again.
            MessageBox.Show(My.Resources.ErrorLoginDuplicate1 & vbCrLf & My.Resources.ErrorLoginDuplicate2 & vbCrLf & vbCrLf & OEMControl.ReplaceOEMAppString(My.Resources.ErrorLoginDuplicate3, My.Resources.MonitorStation), My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub


        End If
        'popup message if not connected server 
        If MessageBox.Show(My.Resources.Warning_ServerNotConnected + vbCrLf + My.Resources.ConnectQuestion, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then
            ' Nothing from GetServerClass means the connection failed. The item's Status then
            ' tells an invalid password apart from other failures.
            lsi.Server = CommandChannelCommands.GetServerClass(lsi)
            If lsi.Server Is Nothing Then
                If lsi.Status = LocalServerItem.ConnectionStatus.InvalidPassword Then
                    MessageBox.Show(My.Resources.ErrorLoginInvalid, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show(My.Resources.ErrorServerNotConnected, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Else
                'if connected:
                lsi.Status = LocalServerItem.ConnectionStatus.Connected
                ' On success the whole tree is rebuilt from every server item.
                MainTreeControl.RefreshTree(tvNetwork, m_aryLsi, lblTitle)
            End If
        End If
    End Sub
End Class
