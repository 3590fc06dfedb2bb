' Handles the monitoring form's tree and menu actions: opening web pages in a browser window
' placed beside the tree, counting connected servers, opening server setup and property dialogs,
' exporting and importing XML, and moving items by drag-and-drop between the network tree and the
' video panel. A drag starts in tvNetwork_ItemDrag, which passes the dragged node itself as a copy
' operation. One shared enter/over handler accepts every drag. The DragDrop handlers on the tree
' and on pnlFront then decide what the drop means. Mouse-down on the tree records the pressed node
' in m_tnCurrent, which the panel drop and the properties menu read later, and m_aryLsi holds the
' server entries that the status, polling, setup and properties code all work on.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Web
Imports System.Web.HttpUtility
Imports System.Windows.Forms.Screen
Imports System.Xml.XPath
Imports System.Xml.Xsl

Imports System.Net
Imports System.Net.Mail
Imports Elvivex.UI
Imports Elvivex.LIB
Imports System.Collections

Partial Public Class MonitorStation
    Inherits System.Windows.Forms.Form


#Region "Data Members"

    'Store this to jump right to the currently selected node

    'Layout Database is accessed through this

#End Region

#Region "Events"

    ''' <summary>
    ''' Starts a browser through COM late binding and sizes it to fill the form area right of the
    ''' tree, leaving a 10-pixel gap. For example, a form at Left 100 and Width 1000 with the tree
    ''' at Left 0 and Width 250 gives the window Left 360 and Width 740. Any failure is swallowed,
    ''' so the menu item then does nothing.
    ''' </summary>
    Private Sub mnuIpAddr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuIpAddr.Click
        Dim ie As Object
        Try
            ie = CreateObject("InternetExplorer.Application")
            ie.Navigate("http://www.securityvendor.example/myip.php")
            ie.AddressBar = False
            ie.FullScreen = False
            ie.Top = Me.Top
            ie.Left = Me.Left + tvNetwork.Left + tvNetwork.Width + 10
            ie.Width = Me.Width - (tvNetwork.Left + tvNetwork.Width + 10)
            ie.Height = Me.Height
            ie.MenuBar = False
            ie.Toolbar = False
            ie.RegisterAsBrowser = True
            ie.Silent = False
            ie.StatusBar = True
            ie.Visible = True
        Catch ex As Exception

        End Try
        ' Drops this form's reference to the automation object; nothing here closes the window.
        ie = Nothing
    End Sub


    ''' <summary>
    ''' Places the browser the same way as the IP page. The address comes from the OEM settings when
    ''' the OEM flag is set, otherwise from the built-in support page. An empty OEM address means no
    ''' window is opened.
    ''' </summary>
    Private Sub mnuOnline_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOnline.Click
        ' open the manual
        Dim strURL As String = ""
        Try
            If OEMControl.IsOEM = True Then
                strURL = OEMControl.glbOEMControl.SupportURL
            Else
                strURL = "http://www.securityvendor.example/support.php"
            End If
            If (strURL <> "") Then
                Dim ie As Object = CreateObject("InternetExplorer.Application")
                ie.navigate(strURL)
                ie.AddressBar = False
                ie.FullScreen = False
                ie.Top = Me.Top
                ie.Left = Me.Left + tvNetwork.Left + tvNetwork.Width + 10
                ie.Width = Me.Width - (tvNetwork.Left + tvNetwork.Width + 10)
                ie.Height = Me.Height
                ie.MenuBar = False
                ie.Toolbar = False
                ie.RegisterAsBrowser = True
                ie.Silent = False
                ie.StatusBar = True
                ie.Visible = True
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only entries whose status is eConnected are counted, so exceeded, rejected or offline
    ''' servers are left out. For example, three entries with two connected make the label end in
    ''' "2".
    ''' </summary>
    Private Sub UpdateStatus()
        Dim count As Integer = 0
        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.Status = Elvivex.UI.LocalServerItem.ConnectionStatus.eConnected Then
                count += 1
            End If
        Next
        tsslblServerStatus.Text = My.Resources.MonitorStation_ServersConnected & count.ToString
    End Sub

    ''' <summary>
    ''' Asks each entry to check its own status. The status label is not touched here; UpdateStatus
    ''' is what reads the resulting states.
    ''' </summary>
    Private Sub PollServers()
        For Each lsi As LocalServerItem In m_aryLsi
            lsi.CheckStatus()
        Next
    End Sub

    ''' <summary>
    ''' The setup form gets the same tree and server list this form uses, so its changes apply to
    ''' the shared entries. pnlMove is brought to the front before the form is shown.
    ''' </summary>
    Private Sub mnuServers_AddRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuServers_AddRemove.Click, mnuAddRemove.Click
        Dim frm As ServerSetupSingleForm
        frm = New ServerSetupSingleForm(tvNetwork, m_aryLsi)
        pnlMove.BringToFront()
        frm.Show()
        frm.SetMode(ServerSetupSingleForm.ServerSetupMode.SetupServers)

        ' The form is forced on top only when there is no sender or the sender is a Boolean,
        ' meaning a call from code. A click on either menu item passes the menu item as the
        ' sender, so the form is not forced on top.
        If sender Is Nothing = False Then
            If sender.GetType = GetType(Boolean) Then
                frm.TopMost = True
            End If
        Else
            frm.TopMost = True
        End If
    End Sub
#End Region


    Private Sub tvNetwork_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvNetwork.AfterExpand
        ' A first child reading "Loading..." marks a node whose contents have not been fetched
        ' yet. The load is requested only while that placeholder is still the first child.
        If e.Node Is Nothing = False _
            AndAlso e.Node.Nodes(0) Is Nothing = False _
            AndAlso e.Node.Nodes(0).Text = "Loading..." Then
            CType(e.Node, CameraItem).LoadDirectoryInfo(False)
        End If
    End Sub




    ''' <summary>
    ''' Each dropped object is identified by its data format name. A server item dropped on a server
    ''' group node is added to that group. A camera item dropped on a decoder node sends the decoder
    ''' to that camera. Drop coordinates arrive in screen space and are converted to tree client
    ''' coordinates before the hit test. Errors are ignored, and the cursor is restored in Finally.
    ''' </summary>
    Private Sub tvNetwork_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvNetwork.DragDrop
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim MonitorServerItem As ServerItem = e.Data.GetData("MonitorStation.MonitorServerItem", False)
            Dim pt As Point
            If (MonitorServerItem IsNot Nothing) Then
                pt = CType(sender, TreeView).PointToClient(New Point(e.X, e.Y))
                Dim tn As TreeNode = CType(sender, TreeView).GetNodeAt(pt)
                If (tn IsNot Nothing) Then
                    If (tn.Tag Is "SERVERGROUP_NODE") Then
                        Try
                            ' Membership is checked by server name, so dropping the same server
                            ' twice on one group leaves only one entry.
                            If Not CType(tn, ServersGroupNode).IsServerInList(MonitorServerItem.LSI.Name) Then CType(tn, ServersGroupNode).AddServer(MonitorServerItem.LSI)
                        Catch ex As Exception
                        End Try
                    End If
                End If
            End If
            'from camera item
            Dim CameraItem As CameraItem = e.Data.GetData("Elvivex.UI.CameraItem", False)
            If (CameraItem IsNot Nothing) Then
                pt = CType(sender, TreeView).PointToClient(New Point(e.X, e.Y))
                Dim tn As TreeNode = CType(sender, TreeView).GetNodeAt(pt)
                If (tn IsNot Nothing) Then
                    If (tn.Tag Is "DECODER_NODE") Then
                        Try
                            CType(tn, Elvivex.UI.DecoderTreeNode).GotoThisCamera(CameraItem.Camera)
                        Catch ex As Exception
                        End Try
                    End If
                End If

            End If

        Catch ex As Exception
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Works from m_tnCurrent, the node last pressed in the tree, rather than from the dragged
    ''' data. A camera node is either added to playback or placed in the layout. A decoder node is
    ''' pointed at the camera shown under the drop point.
    ''' </summary>
    Private Sub pnlFront_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles pnlFront.DragDrop

        Dim camItem As CameraItem = Nothing
        Dim decoderNode As DecoderTreeNode = Nothing
        Dim camera As Elvivex.LIB.Camera

        Try
            Me.Cursor = Cursors.WaitCursor

            If m_tnCurrent.Tag Is "IPCameraItem" Then
                camItem = CType(m_tnCurrent, CameraItem)
            ElseIf m_tnCurrent.Tag Is "DECODER_NODE" Then
                decoderNode = CType(m_tnCurrent, DecoderTreeNode)
            End If

            If camItem Is Nothing = False Then
                ' While a streaming file plays, a new synchronised player is built. The camera
                ' already streaming goes in first and the dropped camera second, and playback
                ' starts at the current playback time. The old panel content and form items are
                ' removed before the player is added and docked. The size-changed handler then
                ' runs so the new content is laid out.
                If (m_Layout.IsPlayingStreamingFile = True) Then
                    Dim player As IntegratedSynchPlayer = New IntegratedSynchPlayer(m_aryLsi)
                    Dim layoutItem As CamLayout = New CamLayout

                    If (m_Layout.GetStreamingCamLayout().lsi.UID <> camItem.LSI.UID) Then
                    End If
                    player.AddCamera(m_Layout.GetStreamingCamLayout())

                    layoutItem.c = camItem.Camera
                    layoutItem.lsi = camItem.LSI

                    player.AddCamera(layoutItem)

                    player.SetInitialTime(m_Layout.GetCurrentTimeStringFromPlayer())

                    pnlFront.Controls.Clear()

                    MainLayoutControl.CloseExistingFormItems()

                    m_Layout.SynchPlayer = player
                    pnlFront.Controls.Add(player)
                    player.Show()
                    player.Dock = DockStyle.Fill
                    pnlFront_SizeChanged(Nothing, Nothing)

                ElseIf (m_Layout.IsPlayingSynchPlayer) Then
                    Dim layoutItem As CamLayout = New CamLayout

                    layoutItem.c = camItem.Camera
                    layoutItem.lsi = camItem.LSI

                    m_Layout.SynchPlayer.AddCamera(layoutItem)
                Else
                    ' Converts the screen point to panel coordinates by subtracting the form,
                    ' parent and panel offsets. For example, e.X 700 with Me.Left 100, parent Left
                    ' 0 and panel Left 250 gives 350. The Y value subtracts only the parent and
                    ' form tops.
                    Dim p As New Point(e.X - (pnlFront.Left + pnlFront.Parent.Left + Me.Left), e.Y - (pnlFront.Parent.Top + Me.Top))
                    m_Layout.UpdateToCamera(camItem.Camera, p, pnlFront, camItem.LSI)
                End If
            End If

            If decoderNode Is Nothing = False Then
                ' Uses the same screen-to-panel conversion. Nothing happens if no camera is shown
                ' at that point.
                Dim p As New Point(e.X - (pnlFront.Left + pnlFront.Parent.Left + Me.Left), e.Y - (pnlFront.Parent.Top + Me.Top))
                camera = m_Layout.FindCameraFromPoint(p)
                If camera Is Nothing = False Then

                    ' Only cameras whose IPC type reports IsAxisCamera are sent to the decoder.
                    ' Any other camera gets a warning and leaves the decoder unchanged.
                    If camera.IPCType.IsAxisCamera Then
                        decoderNode.GotoThisCamera(camera)
                    Else
                        MessageBox.Show(My.Resources.WarningNotAxisCamera, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If

                End If

            End If
        Catch ex As Exception
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves the enter and over events of the tree, the front panel and the main
    ''' panel. It always sets Copy, so any drag over these controls is accepted, and deciding what a
    ''' drop means is left to the DragDrop handlers.
    ''' </summary>
    Private Sub tvNetwork_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvNetwork.DragEnter, pnlFront.DragEnter, pnlMain.DragOver, tvNetwork.DragOver, pnlFront.DragOver, pnlMain.DragEnter
        Try
            e.Effect = DragDropEffects.Copy
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Compares the simple runtime type name, so only these four exact names start a drag. The node
    ''' itself becomes the drag data, which the drop handlers later read by format name.
    ''' </summary>
    Private Sub tvNetwork_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles tvNetwork.ItemDrag
        Try
            If e.Item.GetType.Name = "MonitorServerItem" Then
                DoDragDrop(e.Item, DragDropEffects.Copy)
            ElseIf e.Item.GetType.Name = "CameraItem" Then
                DoDragDrop(e.Item, DragDropEffects.Copy)
            ElseIf e.Item.GetType.Name = "DecoderTreeNode" Then
                DoDragDrop(e.Item, DragDropEffects.Copy)
            ElseIf e.Item.GetType.Name = "LayoutElementTreeNode" Then
                DoDragDrop(e.Item, DragDropEffects.Copy)
            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Records whether the left button was pressed, closes any open label edit, makes the pressed
    ''' node current and selected, and then picks the context menu from the node's Tag. A press on
    ''' empty space changes nothing.
    ''' </summary>
    Private Sub tvNetwork_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvNetwork.MouseDown
        Dim tn As TreeNode
        Try
            tn = tvNetwork.GetNodeAt(New Point(e.X, e.Y))
            If e.Button = Windows.Forms.MouseButtons.Left Then
                m_bLeftClick = True
            Else
                m_bLeftClick = False
            End If

            If tn Is Nothing = False Then
                If m_tnCurrent Is Nothing = False Then
                    If tvNetwork.LabelEdit Then
                        ' Commits, rather than cancels, a label edit left open before switching to
                        ' the pressed node.
                        ' Mono may handle the pending mouse-up (NodeMouseClick moves m_tnCurrent)
                        ' while the edit ends, so the edited node is kept first.
                        Dim tnEdited As TreeNode = m_tnCurrent
                        tnEdited.EndEdit(False)
                        tvNetwork.LabelEdit = False
                        ' An exact type match is required, so only VideoFileItem nodes, not
                        ' subclasses, send their rename to the server through the command channel.
                        If tnEdited.GetType() Is GetType(VideoFileItem) Then
                            Dim vfi As VideoFileItem = DirectCast(tnEdited, VideoFileItem)
                            CommandChannelCommands.RenameFile(vfi, vfi.Lsi)
                        End If
                    End If
                End If

                ' Storing the node here is what pnlFront_DragDrop and the properties menu rely on
                ' later.
                m_tnCurrent = tn
                tvNetwork.SelectedNode = tn

                Select Case tn.Tag
                    Case "IPSERVERS_NODE"
                        tvNetwork.ContextMenuStrip = cmnuServers
                    Case "IPSERVER_NODE"
                        ' A connected server gets Disconnect and a visible Restart. A rejected or
                        ' offline server gets Connect with Restart hidden. An exceeded licence
                        ' only shows an error and leaves the menu text as it was.
                        If CType(tn, ServerItem).LSI.Status = LocalServerItem.ConnectionStatus.eConnected Then
                            mnuConnect.Text = My.Resources.Disconnect
                            mnuRestart.Visible = True
                        ElseIf CType(tn, ServerItem).LSI.Status = LocalServerItem.ConnectionStatus.eExceeded Then
                            MessageBox.Show(My.Resources.ErrorLicenseExceeded, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ElseIf CType(tn, ServerItem).LSI.Status = LocalServerItem.ConnectionStatus.eRejected Or CType(tn, ServerItem).LSI.Status = LocalServerItem.ConnectionStatus.eOffline Then
                            mnuConnect.Text = My.Resources.Connect
                            mnuRestart.Visible = False
                        End If
                        tvNetwork.ContextMenuStrip = cmnuServer
                    Case "SERVERGROUP_NODE"
                        tvNetwork.ContextMenuStrip = cmnuGroups
                    Case "IPCameraItem"
                        tvNetwork.ContextMenuStrip = cmnuCameras
                    Case "VideoFile_Node"
                        tvNetwork.ContextMenuStrip = cmnuFile

                        ' Save is shown by default. It is hidden only when the server has user
                        ' data, security is enabled, and the clip-permission check fails for the
                        ' stored user and this node's camera ID.
                        mnuSaveFile.Visible = True
                        If ((CType(tn, VideoFileItem).Lsi.Server.AllUserData Is Nothing) = False) And (CType(tn, VideoFileItem).Lsi.Server.SecurityEnabled = True) Then
                            If (CType(tn, VideoFileItem).Lsi.Server.AllUserData.ClientSide_HasClipPermission(CType(tn, VideoFileItem).Lsi.UserName, CType(tn, VideoFileItem).Lsi.Password, CType(tn, VideoFileItem).CameraID) = False) Then
                                mnuSaveFile.Visible = False
                            End If
                        End If
                    Case "TASKBUTTON_NODE"
                        tvNetwork.ContextMenuStrip = Nothing
                        ' A task button of type 0 is pulsed on press, and its new state is passed
                        ' to UpdateTaskButtons. Other button types do nothing here.
                        If CType(tn, TaskButtonNode).ButtonCondition.ButtonType = 0 Then
                            CType(tn, TaskButtonNode).PulseTaskButton()
                            Me.UpdateTaskButtons(CType(tn, TaskButtonNode).State, CType(tn, TaskButtonNode).ButtonID)
                        End If
                    Case "FACILITYMAP_NODE"
                        tvNetwork.ContextMenuStrip = cmnuFM
                    Case "LAYOUTELEMENT_NODE"
                        tvNetwork.ContextMenuStrip = cmnuLayout
                    Case Else
                        tvNetwork.ContextMenuStrip = Nothing
                End Select
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' A connected server opens the read-only connected properties. Any other state opens the
    ''' add-server dialog. On OK, the new address and port are copied to the entry in m_aryLsi with
    ''' the matching LocalID, and the whole list is saved.
    ''' </summary>
    Private Sub PropertiesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PropertiesToolStripMenuItem.Click
        If (m_tnCurrent IsNot Nothing) Then
            If (m_tnCurrent.Tag = "IPSERVER_NODE") Then
                If (CType(m_tnCurrent, ServerItem).LSI.Status = LocalServerItem.ConnectionStatus.eConnected) Then
                    Dim con As New ServerPropertiesConnected(CType(m_tnCurrent, ServerItem).LSI)
                    con.ShowDialog()
                Else
                    Dim frmAddServer As New AddServer(CType(m_tnCurrent, ServerItem).LSI)
                    If (frmAddServer.ShowDialog() = DialogResult.OK) Then
                        For Each l As LocalServerItem In m_aryLsi
                            If (CType(m_tnCurrent, ServerItem).LSI.LocalID = l.LocalID) Then
                                l.IPAddress = frmAddServer.IPAddress
                                l.Port = frmAddServer.Port
                                LocalServerItem.SaveLocalServerItems(m_aryLsi)
                            End If
                        Next
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' The success message depends on the save raising no error and the file existing afterwards. A
    ''' cancelled dialog shows no message at all.
    ''' </summary>
    Private Sub mnuExportXml_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExportXml.Click
        Dim d As New SaveFileDialog
        d.Filter = My.Resources.FileOpenDialogOptionsXML

        If (d.ShowDialog = DialogResult.OK) Then
            Dim bSaved As Boolean = False
            Try
                XMLArchive.SaveToXmlFile(d.FileName)
                bSaved = File.Exists(d.FileName)
            Catch ex As Exception
            End Try
            ' Success is judged by the save ending without an error and the file existing after it,
            ' so a file left at the path by a save that failed is not reported as saved.
            If bSaved = True Then
                MessageBox.Show(My.Resources.XmlFileSaved, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK)
            Else
                MessageBox.Show(My.Resources.ErrorXmlSaveFailed, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        End If

    End Sub

    ''' <summary>
    ''' The message shown depends only on the Boolean that LoadFromXMLFile returns. A cancelled
    ''' dialog does nothing.
    ''' </summary>
    Private Sub mnuImportXml_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuImportXml.Click
        Dim d As New OpenFileDialog
        d.Filter = My.Resources.FileOpenDialogOptionsXML
        If (d.ShowDialog = DialogResult.OK) Then
            If XMLArchive.LoadFromXMLFile(d.FileName) = True Then
                MessageBox.Show(My.Resources.XmlFileOK, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK)
            Else
                MessageBox.Show(My.Resources.ErrorLoadFailed, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub

End Class
