' Turns clicks on the network tree into actions on the main window: changing the camera layout,
' reconnecting servers, toggling task buttons and opening dialogs. It also manages server groups,
' the options-driven toolbars and menus, and custom toolbars built from stored definitions. Each
' tree handler records the clicked node in m_tnCurrent, and the context-menu handlers later act on
' that node, so they depend on a prior tree click. The node kind is chosen from its Tag string,
' and the node is then cast to the matching node class. Layout changes all go to pnlFront, either
' through MainLayoutControl or through m_Layout.
Imports System.Threading
Imports Elvivex.UI


Partial Public Class MonitorStation
    Inherits System.Windows.Forms.Form

#Region "Network Selection Event Methods"

    ''' <summary>
    ''' Handles a single left click by dispatching on the node's Tag. Other mouse buttons and clicks
    ''' on empty space do nothing. Any exception raised while handling a node is caught and the
    ''' click ends there.
    ''' </summary>
    Private Sub tvNetwork_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvNetwork.NodeMouseClick
        Try
            If e.Button = System.Windows.Forms.MouseButtons.Left Then
                Dim tn As TreeNode = e.Node
                If Not tn Is Nothing Then
                    m_tnCurrent = tn
                    Select Case tn.Tag
                        Case "EVENTS_NODE"
                            'Show Events
                            mnuEventLog_Click(Nothing, Nothing)
                        ' A zero server ID keeps the layout from sorting by the previously
                        ' selected server.
                        Case "IPSERVERS_NODE"
                            'Click on the IP Server Node, Clear the Last Selected Server Id so it does not sort by the last set server id
                            MainLayoutControl.m_iLastSelectedServerID = 0
                        Case "IPSERVER_NODE"
                            ' A connected server either repoints the synchronized tree or fills
                            ' the pane with that server's cameras, depending on the
                            ' DoubleClickSelect option. A server that is not connected is
                            ' reconnected on this thread.
                            If DirectCast(e.Node, ServerItem).LSI.Status = LocalServerItem.ConnectionStatus.Connected Then
                                'If clicked on the IP Server Node, switch to layout to server, doubleclick syncronizes trees only
                                MainLayoutControl.m_iLastSelectedServerID = DirectCast(e.Node, ServerItem).ServerID
                                If m_mOptions.DoubleClickSelect Then
                                    'Changes the Syncronized tree to the last selected server
                                    m_Layout.SetPointerToServer(DirectCast(e.Node, ServerItem).LSI)
                                Else
                                    'Change the layout of the camera pane to all cameras for that server.
                                    InitalizeLayoutButtons()
                                    MainLayoutControl.ChangeLayoutToServer(DirectCast(e.Node, ServerItem).LSI, Me.pnlFront, True)
                                End If
                            Else
                                'Try reconnecting to the server
                                m_lsiReconnect = DirectCast(e.Node, ServerItem).LSI
                                ReconnectServer()
                            End If
                        Case "LAYOUTELEMENT_NODE"
                            Dim lend As LayoutElementTreeNode = DirectCast(e.Node, LayoutElementTreeNode)
                            InitalizeLayoutButtons()
                            ' VB gives And higher precedence than Or, so the test is four pairs,
                            ' each grid value with its own synch option. For example, LayoutGrid 2
                            ' with SynchQuadCam true takes the synchronized branch. With that
                            ' option false, no pair matches and the multi-layout path is used.
                            If lend.NodeLayout.LayoutGrid = 2 And m_mOptions.SynchQuadCam Or lend.NodeLayout.LayoutGrid = 1 And m_mOptions.SynchSingleCam Or lend.NodeLayout.LayoutGrid = 201 And m_mOptions.SynchNineCam Or lend.NodeLayout.LayoutGrid = 7 And m_mOptions.SynchSixteenCam Then
                                'Synchronized player
                                pnlFront.Controls.Clear()
                                Dim sp As New IntegratedSynchPlayer(m_aryLsi)
                                sp.SetInitialLayout(lend.NodeLayout)
                                pnlFront.Controls.Add(sp)
                                m_Layout.SynchPlayer = sp
                                sp.Show()
                                sp.Dock = DockStyle.Fill
                                pnlFront_SizeChanged(Nothing, Nothing)
                            Else
                                'All other player modes
                                With lend
                                    MainLayoutControl.ChangeLayoutToMultiLayoutClass(.NodeLayout, m_aryLsi, pnlFront)
                                End With
                            End If
                        Case "IPCameraItem"
                            ' With DoubleClickExpand off, a single click loads the camera's
                            ' directory info. Otherwise that load waits for the double click.
                            If Not m_mOptions.DoubleClickExpand Then
                                DirectCast(tn, CameraItem).LoadDirectoryInfo(False)
                            End If
                            InitalizeLayoutButtons()
                            MainLayoutControl.ChangeLayoutToCamera(DirectCast(e.Node, CameraItem).Camera, DirectCast(e.Node, CameraItem).LSI, pnlFront, True)
                        Case "FOLDER_NODE"
                            DirectCast(e.Node, FolderTreeViewItem).LoadFolder()
                        Case "FACILITYMAP_NODE"
                            LaunchFaciltyMapShow()
                        Case "TASKBUTTON_NODE"
                            Dim tbn As TaskButtonNode = CType(tn, TaskButtonNode)
                            ' Only switch-type buttons (type 1) act here on click. Pulse-type
                            ' buttons (type 0) are handled on MouseUp, so each kind responds to
                            ' exactly one handler.
                            If tbn.ButtonCondition.ButtonType = 1 Then
                                'Switch Type Button flip buttons state
                                tbn.ToggleTaskButton()

                                'Update all other tasks within the tasks
                                UpdateTaskButtons(tbn.State, tbn.ButtonID)
                            End If
                        Case "VideoFile_Node"
                            ' Opens the node's file in the file player, using the server and
                            ' camera stored on the node.
                            m_Layout.ChangeToFilePlayer(DirectCast(tn, VideoFileItem).FileName, DirectCast(tn, VideoFileItem).Lsi, pnlFront, DirectCast(tn, VideoFileItem).CameraID)
                        Case "HEALTHMONITOR_NODE"
                            DirectCast(e.Node, HealthMonitorNode).NodeClick()

                    End Select

                End If
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Handles a left double click. For servers, a connected one switches to server layout, and one
    ''' over its license shows an error. Any other state starts ReconnectServer on a new thread, so
    ''' the UI is not blocked while it connects.
    ''' </summary>
    Private Sub tvNetwork_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvNetwork.NodeMouseDoubleClick
        Try
            If e.Button = System.Windows.Forms.MouseButtons.Left Then
                Dim tn As TreeNode = e.Node
                If Not tn Is Nothing Then
                    m_tnCurrent = tn
                    Select Case tn.Tag
                        Case "IPSERVER_NODE"
                            If DirectCast(e.Node, ServerItem).LSI.Status = LocalServerItem.ConnectionStatus.Connected Then
                                'Change Layout Mode of the main screen to Server Mode.
                                MainLayoutControl.ChangeLayoutToServer(DirectCast(e.Node, ServerItem).LSI, Me.pnlFront, True)
                            ElseIf DirectCast(e.Node, ServerItem).LSI.Status = LocalServerItem.ConnectionStatus.LicenseExceeded Then
                                MessageBox.Show(My.Resources.ErrorLicenseExceeded, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Else
                                ' ReconnectServer takes no argument, so the target server is
                                ' passed through the m_lsiReconnect field before the thread
                                ' starts.
                                m_lsiReconnect = DirectCast(e.Node, ServerItem).LSI
                                Dim t As New Thread(AddressOf ReconnectServer)
                                t.Start()
                            End If

                        Case "IPCameraItem"
                            DirectCast(tn, CameraItem).LoadDirectoryInfo(False)

                        Case "FOLDER_NODE"
                            DirectCast(e.Node, FolderTreeViewItem).ClickFolder()
                    End Select

                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub tvNetwork_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvNetwork.MouseUp
        Try
            If e.Button = System.Windows.Forms.MouseButtons.Left Then

                ' MouseUp carries no node, so the node is found by hit-testing the release point.
                ' Releasing over empty space gives Nothing and does nothing.
                Dim tn As TreeNode = Me.tvNetwork.GetNodeAt(New Point(e.X, e.Y))

                If Not tn Is Nothing Then
                    m_tnCurrent = tn
                    Select Case tn.Tag
                        Case "TASKBUTTON_NODE"
                            Dim tbn As TaskButtonNode = CType(tn, TaskButtonNode)
                            ' Pulse-type buttons act on release. After the node flips its state,
                            ' the new state and button ID are passed on so the other task buttons
                            ' can follow.
                            If tbn.ButtonCondition.ButtonType = 0 Then
                                'Pulse type button...flip current state to inverse.
                                tbn.PulseTaskButton()
                                'Update all other tasks within the tasks
                                UpdateTaskButtons(tbn.State, tbn.ButtonID)
                            End If
                    End Select
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub mnuLicenseAgreement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLicenseAgreement.Click
        Dim lic As New LicAgreement
        lic.Show()
    End Sub

#End Region

#Region "Group Server Node Methods"
    ''' <summary>
    ''' Creates a group only when the dialog returns OK. The group node is added at the tree's top
    ''' level, filled with the chosen servers, and then all groups are saved.
    ''' </summary>
    Private Sub mnuAddGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddGroup.Click
        Dim grpAdd As New GroupsAddNew(m_aryLsi)

        If grpAdd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim sgn As New ServersGroupNode(grpAdd.txtGroupName.Text)
            Me.tvNetwork.Nodes.Add(sgn)

            Dim sg As ArrayList = grpAdd.GetSelectedArray
            For Each lsi As LocalServerItem In sg
                sgn.AddServer(lsi)
            Next

            SaveGroupInformation()

        End If

    End Sub

    ''' <summary>
    ''' Saves every top-level group in two steps: each group node stores its own server membership,
    ''' then the list of group names is stored. Groups nested deeper in the tree are not visited.
    ''' Because it rebuilds from the current tree, a removed group drops out of the saved list.
    ''' </summary>
    Private Sub SaveGroupInformation()
        Dim grpList As New ArrayList
        Try
            For Each tsmi As TreeNode In Me.tvNetwork.Nodes
                If tsmi.Tag = "SERVERGROUP_NODE" Then
                    DirectCast(tsmi, ServersGroupNode).SaveGroupInformation()
                    grpList.Add(tsmi.Text)
                End If
            Next
            ServersGroupNode.SaveServersGroups(grpList)
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Looks up a server by address, port and user name in the shared m_aryLsi list. Because the
    ''' loop never exits early, the last match is returned when several match. It returns Nothing
    ''' when none match or the list is empty.
    ''' </summary>
    Public Shared Function GetActiveLsi(ByVal strIPAddr As String, ByVal iPort As Integer, ByVal strUser As String) As LocalServerItem
        GetActiveLsi = Nothing

        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.IPAddress = strIPAddr And lsi.Port = iPort And lsi.UserName = strUser Then
                GetActiveLsi = lsi
            End If
        Next
    End Function

    ''' <summary>
    ''' Shows the admin, add-group and custom-toolbar menu items only for administrators, and hides
    ''' them otherwise.
    ''' </summary>
    Private Sub SecurityAdministratorMode(ByVal bAdmin As Boolean)
        Me.mnuAdmin.Visible = bAdmin
        Me.mnuAddGroup.Visible = bAdmin
        Me.mnuCustomToolbars.Visible = bAdmin
    End Sub

#End Region

#Region "Group Properties Change and Delete"
    ''' <summary>
    ''' The dialog is prefilled from the current node when it is a group. The membership is updated
    ''' only when the dialog returns OK and the node really is a ServersGroupNode. This path does
    ''' not call SaveGroupInformation.
    ''' </summary>
    Private Sub mnuGroupProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGroupProperties.Click
        Dim grpNew As New GroupsAddNew(m_aryLsi)

        If m_tnCurrent.Tag Is "SERVERGROUP_NODE" Then
            grpNew.SetProperties(DirectCast(m_tnCurrent, ServersGroupNode))
        End If

        If grpNew.ShowDialog = Windows.Forms.DialogResult.OK AndAlso TypeOf m_tnCurrent Is ServersGroupNode Then
            DirectCast(m_tnCurrent, ServersGroupNode).LoadGroupInformationFromArray(grpNew.GetSelectedArray())
        End If
    End Sub

    Private Sub mnuDeleteGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteGroup.Click
        Try
            ' The node's text is still readable after removal. The save runs after removal so the
            ' deleted group is left out of the stored list.
            If m_tnCurrent.Tag Is "SERVERGROUP_NODE" Then
                Me.tvNetwork.Nodes.Remove(m_tnCurrent)
                Dim sgName As String = m_tnCurrent.Text
                SaveGroupInformation()
                MessageBox.Show(My.Resources.Group + " " + sgName + " " + My.Resources.GroupWasDeleted, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK)
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "IP Server Node Properties"
    ''' <summary>
    ''' Opens the status window only when the current node is a server node, and gives it the
    ''' network tree to search.
    ''' </summary>
    Private Sub mnuStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStatus.Click
        If m_tnCurrent Is Nothing Then Exit Sub
        If m_tnCurrent.Tag Is "IPSERVER_NODE" Then
            Dim ss As New ServerStatusUIEx(m_aryLsi)
            ss.SearchTree = Me.tvNetwork
            ss.Show()
        End If
    End Sub
#End Region

#Region "Monitor Station Options"
    ''' <summary>
    ''' Applies the saved options to the status bar, the two toolbars, their menu checkmarks and the
    ''' tree panel width.
    ''' </summary>
    Private Sub ConfigureMonitorOptions()
        Me.mnuServerStatus.Checked = m_mOptions.ServerStatusBar
        Me.ssServers.Visible = m_mOptions.ServerStatusBar

        Me.mnuToolbarLayouts.Checked = m_mOptions.LayoutToolbar
        Me.tsLayouts.Visible = m_mOptions.LayoutToolbar

        ' Locking only hides the grip. When the option is off, the grip style is left as it is.
        If m_mOptions.LockToolbars Then
            Me.tsLayouts.GripStyle = ToolStripGripStyle.Hidden
        End If

        Me.mnuToolbarsLogin.Checked = m_mOptions.LoginToolbar
        Me.tsUserInformation.Visible = m_mOptions.LoginToolbar

        If m_mOptions.LockToolbars Then
            Me.tsUserInformation.GripStyle = ToolStripGripStyle.Hidden
        End If

        Me.mnuLeftPanel.Checked = m_mOptions.ArchiveTree

        ' The tree panel is hidden by setting its width to zero, not by changing Visible.
        If mnuLeftPanel.Checked Then
            Me.pnlTreeView.Width = 204
        Else
            Me.pnlTreeView.Width = 0
        End If

        'Set the singleton wave control to the wave control on the main form
        m_waveCtl = wpcAudio
        ' The audio wave control on this form becomes the shared one and is set to its minimum.
        m_waveCtl.SetToMin()

    End Sub

#End Region

#Region "Toolbars Customize Functions"

    Private Sub mnuCustomToolbars_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCustomToolbars.Click
        Dim tc As New ToolbarsCustomize
        tc.ShowDialog()
    End Sub

    ''' <summary>
    ''' Rebuilds the Custom menu from the stored toolbars. Each stored toolbar gets a checked menu
    ''' item and, when its strip loads, a strip placed in the top panel. With no rows, the menu and
    ''' its separator are hidden.
    ''' </summary>
    Private Sub UpdateCustomToolbars()
        'Get the dataset of all custom toolbars
        Dim ds As DataSet = CustomToolbar.GetAllToolbars

        If ds.Tables(0).Rows.Count > 0 Then
            Me.mnuCustom.Visible = True
            Me.tssCustomSeperator.Visible = True
            ' Old items are cleared first so running the method again does not add duplicate
            ' entries.
            Me.mnuCustom.DropDownItems.Clear()
            For Each drNext As DataRow In ds.Tables(0).Rows
                Dim tsmi As New ToolStripMenuItem
                tsmi.Text = drNext.Item("Name")
                tsmi.Checked = True
                AddHandler tsmi.Click, AddressOf mnuCustom_Click
                mnuCustom.DropDownItems.Add(tsmi)

                Dim ts As ToolStrip = CustomToolbar.GetToolStrip(tsmi.Text)
                If ts IsNot Nothing Then
                    ' Each button on the strip is routed to DoCustomAction, which picks the action
                    ' from the button's Tag.
                    For Each tsbHandle As ToolStripButton In ts.Items
                        AddHandler tsbHandle.Click, AddressOf DoCustomAction
                    Next

                    tscMainToolsStripContainer.TopToolStripPanel.Controls.Add(ts)
                    AddTopToolbar(ts)

                    ' The strip is kept in the item's Tag so mnuCustom_Click can show or hide it.
                    ' Items whose strip was not found keep no Tag.
                    tsmi.Tag = ts
                End If
            Next
        Else
            Me.mnuCustom.Visible = False
            Me.tssCustomSeperator.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Flips the item's checkmark and sets the toolbar stored in its Tag to match, so the checkmark
    ''' and visibility stay in step.
    ''' </summary>
    Private Sub mnuCustom_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim tsmi As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
            tsmi.Checked = Not tsmi.Checked
            Dim ts As ToolStrip = DirectCast(tsmi.Tag, ToolStrip)
            ts.Visible = tsmi.Checked
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs the menu handler that matches the button's Tag as an MSTypes action. Only senders whose
    ''' exact type is ToolStripButton are handled, and Tags that match no action do nothing.
    ''' </summary>
    Private Sub DoCustomAction(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim tsb As ToolStripButton
            If sender.GetType Is GetType(ToolStripButton) Then
                tsb = DirectCast(sender, ToolStripButton)
                If Not tsb.Tag Is Nothing Then

                    Select Case tsb.Tag
                        Case MSTypes.Actions.ExitProgram
                            'Exit Monitor Station
                            mnuExit_Click(Nothing, Nothing)

                        Case MSTypes.Actions.ExportToXml
                            'Create a Monitor Station XML configuration file from current configuration.
                            mnuExportXml_Click(Nothing, Nothing)

                        Case MSTypes.Actions.ImportFromXml
                            'Import the XML configuration file into Monitor Station.
                            mnuImportXml_Click(Nothing, Nothing)

                        Case MSTypes.Actions.SystemLog
                            'Show the System Log
                            mnuSystemLog_Click(Nothing, Nothing)

                        Case MSTypes.Actions.EventDisplay
                            'Launch the Event Display Control
                            mnuEventLog_Click(Nothing, Nothing)

                        Case MSTypes.Actions.MonitorStationOptions
                            'Show the Options Form
                            mnuOptions_Click(Nothing, Nothing)

                        Case MSTypes.Actions.SynchronizedPlayer
                            'Launch the Synchronized Player
                            mnuSynchronizedPlayer_Click(Nothing, Nothing)

                        Case MSTypes.Actions.SetupConfig
                            'Show the Setup Configuration Form
                            SetupToolStripMenuItem_Click(Nothing, Nothing)

                        Case MSTypes.Actions.ManageUsers
                            'Manage users
                            mnuUsers_Click(Nothing, Nothing)

                    End Select
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Disconnect or Connect from a server via button in the status bar."
    ''' <summary>
    ''' One menu item does both jobs: its text equal to the Connect resource means connect, and any
    ''' other text means disconnect. Both paths act only when the current node is a server node, and
    ''' both refresh the cameras on pnlFront afterward.
    ''' </summary>
    Private Sub mnuConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConnect.Click
        Try
            If m_tnCurrent.Tag Is "IPSERVER_NODE" Then
                If DirectCast(sender, ToolStripMenuItem).Text = My.Resources.Connect Then
                    ' A server over its license is refused before any connection attempt.
                    If DirectCast(m_tnCurrent, ServerItem).LSI.Status = LocalServerItem.ConnectionStatus.LicenseExceeded Then
                        MessageBox.Show(My.Resources.ErrorLicenseExceeded, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If

                    ' The status is checked again after CheckConnection to decide between the
                    ' success message and the error message.
                    DirectCast(m_tnCurrent, ServerItem).CheckConnection()
                    If DirectCast(m_tnCurrent, ServerItem).LSI.Status = LocalServerItem.ConnectionStatus.Connected Then
                        m_Layout.UpdateCameras(m_aryLsi, Me.pnlFront)
                        MessageBox.Show(My.Resources.ConnectionOK, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK)
                    Else
                        MessageBox.Show(My.Resources.ErrorServerNotConnected, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Else
                    ' Playback for the server is stopped by its ID before disconnecting. This is
                    ' skipped when the node holds no Server object, since there is no ID to use.
                    If Not DirectCast(m_tnCurrent, ServerItem).Server Is Nothing Then
                        'Shut down all Playing of this server.
                        m_Layout.DisconnectServer(DirectCast(m_tnCurrent, ServerItem).Server.ServerID)
                    End If

                    DirectCast(m_tnCurrent, ServerItem).Discconect()
                    m_Layout.UpdateCameras(m_aryLsi, Me.pnlFront)
                    MessageBox.Show(My.Resources.ServerDisconnected, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK)
                End If

            End If

        Catch ex As Exception

        End Try
    End Sub
#End Region

End Class
