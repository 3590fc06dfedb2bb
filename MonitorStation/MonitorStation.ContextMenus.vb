' Handles the main form's menu, tool-button and tree context-menu clicks, plus a timer-driven
' temp-file cleanup. Most tree handlers act on m_tnCurrent, the node last chosen in tvNetwork.
' They check its Tag marker, cast it to the matching node type, and then either change what
' pnlFront shows through MainLayoutControl or open a window built from m_aryLsi. Options in
' m_mOptions decide top-most and pause behaviour. Single-instance tool windows are kept in
' m_hWindows and reused until disposed. tvNetwork_KeyUp sends keyboard selection changes through
' tvNetwork_NodeMouseClick, so keyboard and mouse selection take the same path.
Imports System.Threading

Imports Elvivex.Lib
Imports Elvivex.Lib.UTCTimeHelpers
Imports ElviVex.UI


Imports VIComMethods.FileRotation

Imports MonitorStation.VISupport
Imports VISupport.UI

Partial Public Class MonitorStation
    Inherits System.Windows.Forms.Form

#Region "Private Variables"

    ''' <summary>
    ''' Keyed by an MSTypes.Dialogs value; holds the open tool window for that dialog so
    ''' mnuAccessView_Click and mnuRunGuardTour_Click reuse it instead of opening a second copy.
    ''' </summary>
    Public m_hWindows As New Hashtable
    ''' <summary>
    ''' Keyed by LicenseID; holds the LicensePlateAdd window shown for that plate, which
    ''' RemoveLPRAlarm closes and drops.
    ''' </summary>
    Private m_hLPRAlarms As New Hashtable

    Private m_hTaskLiveWindows As New Hashtable
    Private m_hTaskInstantReplayWindows As New Hashtable

    Private m_bLeftClick As Boolean = True

    Private m_strLastSelectedCameraLayout As String = ""

    Private m_bDontCheckUpgrade As Boolean = False

    ''' <summary>
    ''' Read by MonitorLanesToolStripMenuItem_Click: while False, the lane viewer is opened
    ''' top-most.
    ''' </summary>
    Private m_bLoaded As Boolean = False

    ''' <summary>
    ''' Age limit in minutes for DeleteTempFiles, kept between timer ticks; 0 means it is worked out
    ''' from free disk space on the next run, and after that it stays between 15 and 60.
    ''' </summary>
    Private m_keepMinutes As Double = 0

    Private m_bMoveMouseDown As Boolean = False

#End Region

#Region "Remote Support"

    ''' <summary>
    ''' Starts the program named in resources with no arguments; any failure to start it shows an
    ''' error box instead of letting the exception leave the click handler.
    ''' </summary>
    Private Sub RemoteSupportToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RemoteSupportToolStripMenuItem.Click

        Dim pProcess As New Process()

        Try

            pProcess.StartInfo.FileName = My.Resources.RemoteSupportFilename
            pProcess.StartInfo.Arguments = ""
            pProcess.StartInfo.CreateNoWindow = True
            pProcess.Start()

        Catch ex As Exception
            MessageBox.Show(My.Resources.ErrorLaunchingSupport, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region


#Region "Facility Map"


	Private Sub FacilityMapSelectorToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FacilityMapSelectorToolStripMenuItem.Click
		' The selector may already be disposed once its constructor returns, so it is shown only
		' when it is not.
		With New FacilityMapSelector(m_aryLsi, pnlFront, m_Layout)
			If Not .IsDisposed Then .Show()
		End With
	End Sub

#End Region


#Region "Left/Right header buttons"

    ''' <summary>
    ''' Each header button reloads tvNetwork with a different node set (enterprise events, facility
    ''' maps, layouts) and updates lblTitle through MainTreeControl.
    ''' </summary>
    Private Sub picEnterprise_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picEnterprise.Click
        MainTreeControl.LoadEnterpriseEvents(Me.tvNetwork, m_aryLsi, lblTitle)
    End Sub

    Private Sub picFM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picFM.Click
        MainTreeControl.LoadFacilityMapNodes(Me.tvNetwork, m_aryLsi, lblTitle)
    End Sub

    Private Sub picLayout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picLayout.Click
        MainTreeControl.LoadLayoutNodes(Me.tvNetwork, m_aryLsi, lblTitle)
    End Sub

#End Region

#Region "Context menu top level Click events"

    Private Sub mnuObjectSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuObjectSearch.Click

    End Sub

    ''' <summary>
    ''' Turns on label editing for the whole tree and then starts editing the current node; does
    ''' nothing when no node is current.
    ''' </summary>
    Private Sub mnuRename_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRename.Click

        If m_tnCurrent Is Nothing Then Return

        tvNetwork.LabelEdit = True
        m_tnCurrent.BeginEdit()

    End Sub

#End Region

#Region "Facility Map tree view context menu"

    Private Sub mnuViewFM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewFM.Click

        LaunchFaciltyMapShow()

    End Sub

    Private Sub mnuFMViewCameras_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFMViewCameras.Click

        ' Only facility map nodes go on; any other node type leaves the live view unchanged.
        If m_tnCurrent.Tag IsNot "FACILITYMAP_NODE" Then Return

        ' UPDATE THE FM NODE
        Dim iCameraCount As Integer

        ' CLEAR THE LAYOUT TO PLACE THE CAMERAS
        Dim lcTemp As New LayoutClass
        Dim strCams As String = String.Empty
        iCameraCount = 0
        ' Builds a comma-separated list of "serverID-cameraID" pairs from the map's camera
        ' hotspots and ignores all other item types; for example, hotspots for cameras 7 and 9 on
        ' server 2 give "2-7,2-9" and a count of 2.
        For Each FacilityMapItem As FacilityMapItem In CType(m_tnCurrent, FacilityMapNode).FacilityMap.FacilityMapItems

            If FacilityMapItem.LinkType = VITypes.FacilityMapItemTypes.CameraLink_Hotspot Then

                ' ADD TO THE LAYOUT LIST
                If iCameraCount > 0 Then
                    ' The comma goes in only before the second and later entries, so the list
                    ' never starts or ends with one.
                    strCams += ","
                End If

                strCams += CStr(MainLayoutControl.GetServerIDFromCameraID(FacilityMapItem.LinkID, m_aryLsi)) + "-" + FacilityMapItem.LinkID.ToString
                iCameraCount += 1

            End If

        Next

        ' SET TEH CAMERAS ON THE LAYOUT AND RECALCULATE THE LAYOUT ITEM
        lcTemp.Cameras = strCams
        ' The layout grid is chosen from the number of cameras found, so a map with 2 hotspots
        ' gets the layout index for 2; a map with none gives an empty camera list and a count of
        ' 0.
        lcTemp.LayoutType = LayoutClass.GetLayoutIndex(iCameraCount)

        ' CO BACK TO LIVE VIEW AND CHANGE THE LAYOUT
        MainLayoutControl.ChangeLayoutToMultiLayoutClass(lcTemp, m_aryLsi, pnlFront)

    End Sub

    Private Sub mnuFMProperties_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFMProperties.Click

        If m_tnCurrent.Tag IsNot "FACILITYMAP_NODE" Then Return

        ' Opens the setup window without blocking, using the map node's own server item and the
        ' map it holds.
        With New FacilityMapSetup(CType(m_tnCurrent, FacilityMapNode).Lsi, m_aryLsi)
			.SetFacilityMap(CType(m_tnCurrent, FacilityMapNode).FacilityMap)
            .Show()
        End With

    End Sub

#End Region

#Region "Server Tree View Context Menu"

    Private Sub mnuServerView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuServerView.Click

        ' Shows the selected server's cameras in the main panel, only when the node is a server
        ' node.
        If m_tnCurrent.Tag IsNot "IPSERVER_NODE" Then Return

        ' CONVERT THE TYPE AND UPDATE TEH SERVER NODE
        MainLayoutControl.ChangeLayoutToServer(CType(m_tnCurrent, ServerItem).LSI, pnlFront, True)

    End Sub

#End Region

#Region "Camera tree view context menu"

    Private Sub cmnuViewCamera_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuViewCamera.Click

        ' Shows the single camera in the main panel using the camera node's server item.
        If m_tnCurrent.Tag IsNot "IPCameraItem" Then Return

        ' CONVERT THE TYPE AND UPDATE TEH CAMERA NODE

        MainLayoutControl.ChangeLayoutToCamera(CType(m_tnCurrent, CameraItem).Camera, CType(m_tnCurrent, CameraItem).LSI, pnlFront, True)

    End Sub

    Private Sub mnuCameraLiveWindow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCameraLiveWindow.Click

        If m_tnCurrent Is Nothing Then Return

        ' The pause step below sits outside this Tag check, so it runs for any current node, not
        ' just camera nodes.
        If m_tnCurrent.Tag Is "IPCameraItem" Then

            ' MAKE THE WINDOW
            Dim lwx As New LiveWindowEx(m_aryLsi)

            ' SET THE UNIQUE SERVER ID
            If CType(m_tnCurrent, CameraItem).LSI.Server IsNot Nothing Then
                ' The server ID is copied only when the node's server item holds a server object;
                ' otherwise the window keeps its default.
                lwx.UniqueServerID = CType(m_tnCurrent, CameraItem).LSI.Server.UniqueServerID
            End If

            ' SHOW ON TOP OPTION?
            If m_mOptions.LiveAlwaysOnTop Then lwx.TopMost = True


            ' SET THE CAMERA PROPERTIES AND SHOW
            lwx.CameraID = CType(m_tnCurrent, CameraItem).CameraID
            lwx.ShowSelectors = False
            ' The window is added to m_aryLiveWindows before it is shown.
            m_aryLiveWindows.Add(lwx)
            lwx.Show()

        End If

        ' When set in options, the main screen is paused while the separate live window runs.
        If m_mOptions.PauseMainScreenOnLive Then
            MainLayoutControl.SetToPaused(tsbPause)
        End If

    End Sub

    Private Sub mnuServerLiveWindow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuServerLiveWindow.Click

        If m_tnCurrent Is Nothing Then Return

        If m_tnCurrent.Tag Is "IPSERVER_NODE" Then

            ' MAKE THE WINDOW
            Dim lwx As New LiveWindowEx(m_aryLsi)

            ' SET THE UNIQUE SERVER ID
            If CType(m_tnCurrent, ServerItem).LSI.Server IsNot Nothing Then
                lwx.UniqueServerID = CType(m_tnCurrent, ServerItem).LSI.Server.UniqueServerID
            End If

            ' SHOW ON TOP OPTION?
            If m_mOptions.LiveAlwaysOnTop Then lwx.TopMost = True

            ' SET THE SERVER TOUR MODE
            lwx.ServerInit = True
            lwx.ShowSelectors = False
            ' Live windows are kept in m_aryLiveWindows.
            m_aryLiveWindows.Add(lwx)

            ' SHOW THE LIVE WINDOW
            lwx.Show()

        End If

        If m_mOptions.PauseMainScreenOnLive Then
            MainLayoutControl.SetToPaused(tsbPause)
        End If

    End Sub

    Private Sub mnuLayoutLiveWindow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLayoutLiveWindow.Click

        If m_tnCurrent Is Nothing Then Return

        If m_tnCurrent.Tag Is "LAYOUTELEMENT_NODE" Then

            ' MAKE THE WINDOW
            Dim lwx As New LiveWindowEx(m_aryLsi)

            ' The new window cycles its layout at the interval set in options.
            lwx.TourTime = m_mOptions.LayoutCycleTime

            ' SET THE UNIQUE SERVER ID
            If CType(m_tnCurrent, LayoutElementTreeNode).LSI.Server IsNot Nothing Then
                lwx.UniqueServerID = CType(m_tnCurrent, LayoutElementTreeNode).LSI.Server.UniqueServerID
            End If

            ' SHOW ON TOP OPTION?
            If m_mOptions.LiveAlwaysOnTop Then lwx.TopMost = True

            ' SET THE LAYOUT PROPERTIES AND SHOW
            lwx.InitialLayout = CType(m_tnCurrent, LayoutElementTreeNode).NodeLayout
            lwx.ShowSelectors = False
            m_aryLiveWindows.Add(lwx)
            lwx.Show()

        End If

        If m_mOptions.PauseMainScreenOnLive Then
            MainLayoutControl.SetToPaused(tsbPause)
        End If

    End Sub

    Private Sub mnuLayoutView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLayoutView.Click

        If m_tnCurrent Is Nothing Then Return

        ' Sends the node's layout to the main panel, then stores the same local back on the node.
        If m_tnCurrent.Tag Is "LAYOUTELEMENT_NODE" Then
            With CType(m_tnCurrent, LayoutElementTreeNode)
                Dim lc = .NodeLayout
                MainLayoutControl.ChangeLayoutToMultiLayoutClass(lc, m_aryLsi, pnlFront)
                .NodeLayout = lc
            End With
        End If

    End Sub

    ''' <summary>
    ''' Shows a modal layout editor; only when it returns OK is the edited layout sent to the node's
    ''' server, and the dialog is disposed either way.
    ''' </summary>
    Private Sub mnuLayoutProperties_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLayoutProperties.Click
        If m_tnCurrent Is Nothing Then Return
        If m_tnCurrent.Tag Is "LAYOUTELEMENT_NODE" Then
            With New LayoutSetup(CType(m_tnCurrent, LayoutElementTreeNode).LSI, m_aryLsi)
                .LayoutItem = CType(m_tnCurrent, LayoutElementTreeNode).NodeLayout
                If .ShowDialog() = DialogResult.OK Then
                    CommandChannelCommands.SetServerLayout(.LayoutItem, CType(m_tnCurrent, LayoutElementTreeNode).LSI)
                End If
                .Dispose()
            End With

        End If
    End Sub


#End Region

#Region "Send"

    Private Sub mnuSendCamera_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSendCamera.Click

        ' With no camera node current, the send window opens with no camera preselected.
        With New SendToUser(m_aryLsi)

            If m_tnCurrent IsNot Nothing Then
                If m_tnCurrent.Tag Is "IPCameraItem" Then
                    .CameraID = CType(m_tnCurrent, CameraItem).CameraID
                End If
            End If

            .Show()
        End With

    End Sub

#End Region

#Region "Mouse Wheel Scroll on the Tree View Control"

    Private Sub tvNetwork_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvNetwork.MouseWheel
        ' Wheel scrolling over the tree is handed to MainLayoutControl.
        MainLayoutControl.MouseWheel(sender, e)
    End Sub


#End Region

#Region "Clean Up General Temp Files Created On The PC"

    ''' <summary>
    ''' Each timer tick runs a full cleanup pass.
    ''' </summary>
    Private Sub tmpFileGeneral_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmpFileGeneral.Tick

        DeleteTempFiles()

    End Sub

    ''' <summary>
    ''' Deletes only this program's media temp files from the system temp folder in two passes. The
    ''' first pass uses m_keepMinutes; the second pass, over files that were too young, uses half of
    ''' it. Errors on single files are swallowed so the rest are still tried.
    ''' </summary>
    Private Sub DeleteTempFiles()

        Dim strTempDir As String = Nothing

        Try
            ' If the temp path cannot be read, the method returns without deleting anything.
            strTempDir = IO.Path.GetTempPath
        Catch ex As Exception

        End Try

        If strTempDir Is Nothing Then Return

        If Not IO.Directory.Exists(strTempDir) Then Return

        If m_keepMinutes <= 0 Then

            ' Worked only while the limit is unset: a free-space value of 40,000,000,000 gives
            ' 40e9/20e9*10 = 20 minutes, and 200,000,000,000 gives 100, which the next line clamps
            ' to 60.
            m_keepMinutes = Elvivex.Lib.VI.GetDiskFreeSpace(strTempDir) / 20000000000.0 * 10.0

        End If

        ' Clamps to 15..60 and rounds to a whole number, so values below 15 become 15 and values
        ' above 60 become 60.
        m_keepMinutes = CInt(Math.Max(15, Math.Min(60, m_keepMinutes)))

        Dim aryFilesToDelete As New ArrayList
        Dim llTotalLen As Double = 0

        Dim aryFiles As String() = IO.Directory.GetFiles(strTempDir)

        Try
            For Each strFile As String In aryFiles

                Dim bDontDelete As Boolean = True
                Dim idx As Integer = strFile.LastIndexOf(".")

                Try
                    ' Only files with one of the listed extensions are candidates; files with no
                    ' dot, or names of 4 or fewer characters, are never deleted.
                    If idx >= 0 AndAlso strFile.Length > 4 Then
                        Dim ext As String = strFile.Substring(idx + 1).ToLower
                        Select Case ext
                            Case "vin", "vid", "idx", "mda", "vida", "vinx", "vidx", "vida"
                                bDontDelete = False
                        End Select
                    End If
                Catch
                End Try

                If bDontDelete Then Continue For

                Dim dblMin As Double = 0.0
                Try
                    ' Age is measured from the last access time, so a file that was read recently
                    ' counts as young even if it was created long ago.
                    dblMin = DateTime.Now.Subtract(IO.File.GetLastAccessTime(strFile)).TotalMinutes
                    If dblMin >= m_keepMinutes Then

                        Try
                            ' A failed delete (for example, a file still open) is ignored, and the
                            ' file is simply tried again on a later tick.
                            IO.File.Delete(strFile)
                        Catch ex As Exception
                        End Try
                    Else
                        ' Files younger than the limit are kept for the second pass below.
                        aryFilesToDelete.Add(strFile)
                        llTotalLen += FileLen(strFile)
                    End If

                Catch ex As Exception

                End Try

            Next
        Catch ex As Exception
        End Try

        ' Worked example: a limit of 50 becomes 25 here, so the second pass deletes the kept files
        ' that are at least 25 minutes old; a limit of 15 stays 15 because of the clamp. Because
        ' this halved value is stored, later ticks start from it and keep moving down toward 15.
        Try
            'Cut the min age in half
            m_keepMinutes = CInt(Math.Max(15, Math.Min(60, m_keepMinutes / 2)))

            If aryFilesToDelete.Count > 0 Then


                For Each strFile As String In aryFilesToDelete

                    Dim bDontDelete As Boolean = False

                    ' Age is read again, so time spent in the first pass counts toward each file's
                    ' age.
                    Dim dblMin As Double = DateTime.Now.Subtract(IO.File.GetLastAccessTime(strFile)).TotalMinutes

                    If dblMin >= m_keepMinutes Then

                        Try
                            IO.File.Delete(strFile)
                        Catch ex As Exception
                        End Try
                    End If
                Next

            End If
        Catch ex As Exception
        End Try

    End Sub

#End Region

#Region "Stop All Forced Record Mode"
    ''' <summary>
    ''' Stops all forced record mode
    ''' </summary>
    Private Sub StopAllForceRecords()

        ' MAKE A LIST OF ALL THE FORCE RECORDS SO WE DON'T HAVE TO DO A CONSTANT LOOKUP
        Dim lstRecords As New List(Of ForceRecordValue)

        ' Takes a snapshot of the non-null force-record entries before any command is sent.
        For Each fValue As ForceRecordValue In m_hshForceNowCameras.Values
            If fValue IsNot Nothing Then
                lstRecords.Add(fValue)
            End If
        Next

        ' LOOP THROUGH EACH FOR RECORD AND STOP IT
        For Each frec In lstRecords
            ' A camera that no server holds now (removed, or its server disconnected) is skipped.
            If MainLayoutControl.GetLsiByCameraID(m_aryLsi, frec.iCameraID) Is Nothing Then Continue For
            ' Sends mode 0 to each camera's current server, which the summary above calls stopping
            ' forced record.
            CommandChannelCommands.ForceRecordMode(frec.iCameraID, 0, MainLayoutControl.GetLsiByCameraID(m_aryLsi, frec.iCameraID))
        Next
    End Sub

#End Region

#Region "MENU STRIP: CONSOLE"

    Private Sub cmnuGroupPolicy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuGroupPolicy.Click

        Dim pProcess As New Process

        Try
            ' Starts the editor with the application folder as working directory; a failure to
            ' start shows an error box.
            pProcess.StartInfo.FileName = My.Resources.GroupPolicyEditor
            pProcess.StartInfo.WorkingDirectory = Application.StartupPath
            pProcess.StartInfo.CreateNoWindow = True
            pProcess.Start()

        Catch ex As Exception
            MessageBox.Show(My.Resources.ErrorGroupPolicyLaunch, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub mnuStatusOfServers_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuStatusOfServers.Click

        Dim ssui As ServerStatusUI = Nothing
        Dim lsiFirst As Elvivex.UI.LocalServerItem = Nothing

        ' Picks the connected server whose ServerID matches the last selected one, and also
        ' remembers the first connected server; if several match, the last match wins.
        For Each l As Elvivex.UI.LocalServerItem In m_aryLsi

            If l.Server IsNot Nothing Then
                If lsiFirst Is Nothing Then
                    lsiFirst = l
                End If

                If l.Server.ServerID = MainLayoutControl.m_iLastSelectedServerID Then
                    ssui = New ServerStatusUI(l)
                End If
            End If

        Next

        ' Falls back to the first connected server, and when no server is connected the status
        ' window opens with Nothing.
        If ssui Is Nothing And lsiFirst IsNot Nothing Then
            ssui = New ServerStatusUI(lsiFirst)
        End If

        If ssui Is Nothing Then
            ssui = New ServerStatusUI(Nothing)
        End If

        ssui.Show()

    End Sub


    Private Sub mnuServersStatus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuServersStatus.Click
        ' The status window gets the network tree so it can search it.
        With New ServerStatusUIEx(m_aryLsi)
            .SearchTree = tvNetwork
            .Show()
        End With
    End Sub


    Private Sub tvNetwork_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tvNetwork.KeyUp

        ' Builds a synthetic left click on the selected node and forwards it only when the
        ' selection differs from m_tnCurrent, so repeated keys on the same node do not re-run the
        ' click handler.
        Dim tne As New TreeNodeMouseClickEventArgs(tvNetwork.SelectedNode, System.Windows.Forms.MouseButtons.Left, 1, 0, 0)
        If m_tnCurrent IsNot tvNetwork.SelectedNode Then
            tvNetwork_NodeMouseClick(tvNetwork, tne)
        End If

    End Sub

    Private Sub MonitorLanesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MonitorLanesToolStripMenuItem.Click
        With New ElviVex.UI.LaneViewer
            .AryLsi = m_aryLsi
            ' Before the main form has loaded, the lane viewer is made top-most.
            If Not m_bLoaded Then
                .TopMost = True
            End If
            .Lockdown = m_mOptions.LaneViewerLockdown
            .Show()
        End With
    End Sub
    Public Sub New()
        Try
            ' The UI culture is set to match the formatting culture before InitializeComponent, so
            ' form resources load in that culture; a failure here is ignored and the form still
            ' builds.
            System.Threading.Thread.CurrentThread.CurrentUICulture = System.Threading.Thread.CurrentThread.CurrentCulture
        Catch ex As Exception

        End Try

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

#End Region

    Private Sub tsSynchPlayer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsSynchPlayer.Click

        ' Reuses the menu handler with no sender or arguments.
        mnuSynchronizedPlayer_Click(Nothing, Nothing)

    End Sub



    Private Sub mnuSendToGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSendToGroup.Click

        With New ElviVex.UI.SendToGroup(m_aryLsi)

            ' A camera is preselected only when a camera node is current.
            If m_tnCurrent IsNot Nothing Then
                If m_tnCurrent.Tag Is "IPCameraItem" Then
                    .CameraID = CType(m_tnCurrent, CameraItem).CameraID
                End If
            End If

            .Show()
        End With


    End Sub

    Private Sub mnuAlarmWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAlarmWindow.Click
        ' Opens the alarm window with no source object and an empty string.
        LaunchAlarmWindow(Nothing, String.Empty)
    End Sub

    Private Sub mnuFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFind.Click

        ' Modal search over the network tree; the window is disposed as soon as it closes.
        Dim win = New SearchWindow()
        win.SearchTree = tvNetwork
        win.ShowDialog()
        win.Dispose()

    End Sub

    ''' <summary>
    ''' Keeps one AccessView: creates it when there is no entry or the old one is disposed,
    ''' otherwise restores it from minimized and brings it forward. Exceptions are swallowed, so the
    ''' cursor is always reset.
    ''' </summary>
    Private Sub mnuAccessView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccessView.Click

        ''- Disable the cursor
        Me.Cursor = Cursors.WaitCursor

        Try
            Dim frmAccessView As AccessView

            If m_hWindows(MSTypes.Dialogs.AccessView) Is Nothing Then
                frmAccessView = New AccessView(m_aryLsi)
                m_hWindows(MSTypes.Dialogs.AccessView) = frmAccessView
                frmAccessView.Show()
            Else
                frmAccessView = m_hWindows(MSTypes.Dialogs.AccessView)

                If frmAccessView.IsDisposed Then
                    frmAccessView = New AccessView(m_aryLsi)
                    m_hWindows(MSTypes.Dialogs.AccessView) = frmAccessView
                    frmAccessView.Show()
                Else

                    If frmAccessView.WindowState = FormWindowState.Minimized Then
                        frmAccessView.WindowState = FormWindowState.Normal
                    End If

                    frmAccessView.BringToFront()

                End If

            End If
        Catch ex As Exception
            Dim iDoNothing As Integer = 0
        End Try

        ''- Activate the cursor
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub mnuSendLayoutToUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSendLayoutToUser.Click
        With New ElviVex.UI.SendToUser(m_aryLsi)

            If m_tnCurrent IsNot Nothing Then
                ' The layout ID is filled in only when a layout node is current.
                If m_tnCurrent.Tag Is "LAYOUTELEMENT_NODE" Then
                    .LayoutID = CType(m_tnCurrent, LayoutElementTreeNode).NodeLayout.LayoutID
                End If
            End If

            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Same single-instance pattern as mnuAccessView_Click, applied to the guard tour launcher
    ''' under its own MSTypes.Dialogs key.
    ''' </summary>
    Private Sub mnuRunGuardTour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRunGuardTour.Click

        ''- Disable the cursor
        Me.Cursor = Cursors.WaitCursor

        Try
            Dim run As ElviVex.UI.GuardTourLauncher

            If m_hWindows(MSTypes.Dialogs.GuardTourLauncher) Is Nothing Then
                run = New ElviVex.UI.GuardTourLauncher(m_aryLsi)
                m_hWindows(MSTypes.Dialogs.GuardTourLauncher) = run
                run.Show()
            Else
                run = m_hWindows(MSTypes.Dialogs.GuardTourLauncher)

                If run.IsDisposed Then
                    run = New ElviVex.UI.GuardTourLauncher(m_aryLsi)
                    m_hWindows(MSTypes.Dialogs.GuardTourLauncher) = run
                    run.Show()
                Else

                    If run.WindowState = FormWindowState.Minimized Then
                        run.WindowState = FormWindowState.Normal
                    End If

                    run.BringToFront()

                End If

            End If
        Catch ex As Exception
        End Try

        ''- Activate the cursor
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Closes the alarm window for the plate if it is still open and removes its entry; for an
    ''' unknown LicenseID it does nothing.
    ''' </summary>
    Private Sub RemoveLPRAlarm(ByVal lpi As Elvivex.Lib.LicensePlateItem)
        If m_hLPRAlarms.ContainsKey(lpi.LicenseID) Then
            Dim lpia As ElviVex.UI.LicensePlateAdd = m_hLPRAlarms(lpi.LicenseID)
            If Not lpia.IsDisposed Then
                lpia.Close()
            End If
            m_hLPRAlarms.Remove(lpi.LicenseID)
        End If

    End Sub

End Class
