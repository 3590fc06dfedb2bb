' Edits the connection profiles kept on each server. A profile is a set of LocationServerItem
' entries that share one LocationID and name, and each entry with ports links that location to a
' server address, command port and data port. On load, the tree gets one server node per local
' server that passes the version check, and a timer keeps asking those nodes to fill themselves
' until each reports its nodes are set. Clicking a node copies that server node's list into
' m_lstTemp and its item into m_lsi, and the profile and server-row handlers edit that list in
' place. Saving always sends the whole m_lstTemp for m_lsi through SaveCurrent, and profile remove
' and rename then rebuild the tree.
Imports Elvivex.LIB
Imports Elvivex.LIB.VI
Imports Elvivex.RES
Public Class ConnectionProfileOverview
    Implements ServerSetupInterface
    ''' <summary>
    ''' Apply button handed in by the host through SetApplyButton.
    ''' </summary>
    Dim m_btnApply As Button
    ''' <summary>
    ''' Caller's local server list, used to build the server nodes, to look up server names and to
    ''' fill the server picker dialogs.
    ''' </summary>
    Dim m_aryLsi As ArrayList
    ''' <summary>
    ''' Server whose profiles are being edited, set by LoadServer and by node clicks; its ServerID
    ''' picks the server node in GetSelectedServerNode, and SaveCurrent sends to it.
    ''' </summary>
    Dim m_lsi As LocalServerItem
    Dim m_bChanged As Boolean = False
    Dim m_bLoaded As Boolean = False
    ''' <summary>
    ''' Profile name to reselect once the timer finds every server node set after a rebuild; cleared
    ''' after use.
    ''' </summary>
    Dim m_strSelectAfterLoad As String = Nothing
    ''' <summary>
    ''' Flat list where each item is one grid row and items sharing a LocationID form one profile;
    ''' stays Nothing until a node is clicked.
    ''' </summary>
    Dim m_lstTemp As List(Of LocationServerItem)
    ''' <summary>
    ''' Location shown in the grid, whose ID and name new server rows copy and which rename and
    ''' remove act on; Load sets it to an empty item.
    ''' </summary>
    Dim m_CurrentLocation As LocationServerItem
    ''' <summary>
    ''' List entry whose ToString returns strName, so a list control shows the name rather than the
    ''' type.
    ''' </summary>
    Private Class myComboBox
        Public strName As String
        Public lsi As LocalServerItem
        Public bAll As Boolean = False
        Public Overrides Function ToString() As String
            Return strName
        End Function
    End Class
    ''' <summary>
    ''' Rebuilds the grid for one location, clearing first so a Nothing list leaves it empty. Every
    ''' item with the ID sets m_CurrentLocation, so the last match wins, but only items whose two
    ''' ports are both above zero become rows. For example, items (ID 3, ports 0/0) and (ID 3, ports
    ''' 5000/5001) make the second one current and show one row. Column order must match the
    ''' clmIPAddress, clmCommandPort, clmDataPort and clmServerID names read by the row handlers.
    ''' </summary>
    Private Sub LoadProfileDetails(ByVal iLocationID As Integer)
        dgProfile.Rows.Clear()
        If (m_lstTemp Is Nothing) Then
            Return
        End If
        For Each lsItem As LocationServerItem In m_lstTemp
            If (lsItem.LocationID = iLocationID) Then
                m_CurrentLocation = lsItem
            End If
            If (lsItem.LocationID = iLocationID And lsItem.CommandPort > 0 And lsItem.DataPort > 0) Then
                Dim aryMyList(4) As String
                aryMyList(0) = GetServerName(lsItem.ServerID)

                aryMyList(1) = lsItem.IPAddress
                aryMyList(2) = lsItem.CommandPort.ToString
                aryMyList(3) = lsItem.DataPort.ToString
                aryMyList(4) = lsItem.ServerID.ToString
                dgProfile.Rows.Add(aryMyList)
            End If
        Next
        ' Server buttons are enabled even when no row matched, so a server can be added to an
        ' empty profile.
        SetServerButtons(True)

    End Sub
    ''' <summary>
    ''' Linear search of the local servers, skipping entries without a Server object; no match gives
    ''' an empty string, which shows as a blank name in the grid.
    ''' </summary>
    Private Function GetServerName(ByVal iServerID As Integer) As String
        For Each lsi As LocalServerItem In m_aryLsi
            If (Not lsi.Server Is Nothing) Then
                If (lsi.Server.ServerID = iServerID) Then
                    Return lsi.Server.ServerName
                End If
            End If
        Next
        Return String.Empty
    End Function

    ''' <summary>
    ''' Builds a flat tree of a New Profile node plus one node per distinct LocationID, with the
    ''' hashtable keyed by ID so the first item's name is used. The New Profile node has no Tag, so
    ''' the click handler ignores it. Needs m_lstTemp to be set.
    ''' </summary>
    Private Sub LoadProfilesTree()
        Dim hshProfilesAlreadyDisplayed As New Hashtable
        tvProfiles.Nodes.Clear()

        ' Add the new profile node
        Dim tnNewProfile As New TreeNode
        tnNewProfile.Text = "New Profile"
        tnNewProfile.ImageIndex = ImageManagement.mainImgList.Connect
        tnNewProfile.SelectedImageIndex = ImageManagement.mainImgList.Connect
        tvProfiles.Nodes.Add(tnNewProfile)


        For Each lsItem As LocationServerItem In m_lstTemp
            If (hshProfilesAlreadyDisplayed(lsItem.LocationID) Is Nothing) Then
                Dim tn As New TreeNode
                tn.Text = lsItem.LocationName
                tn.Tag = lsItem.LocationID
                tn.ImageIndex = ImageManagement.mainImgList.Connect
                tn.SelectedImageIndex = ImageManagement.mainImgList.Connect
                tvProfiles.Nodes.Add(tn)
                hshProfilesAlreadyDisplayed(lsItem.LocationID) = True
            End If
        Next

    End Sub

    ''' <summary>
    ''' Clears the whole tree, including profile nodes and the selection, and adds a server node for
    ''' each local server that passes CheckMinVersion(5, 5, 0, 0). The timer then fills those nodes.
    ''' </summary>
    Private Sub LoadServerList()
        tvProfiles.Nodes.Clear()
        For Each lsi As LocalServerItem In m_aryLsi
            If (Not lsi.Server Is Nothing) Then
                If (lsi.Server.CheckMinVersion(5, 5, 0, 0)) Then
                    Dim tn As TreeNode = New ConnectionProfileServerNode(lsi)
                    tvProfiles.Nodes.Add(tn)
                End If
            End If
        Next
        tmrGeneral.Start()
    End Sub
    ''' <summary>
    ''' An Integer Tag marks a profile node and the server-node string marks a server node; other
    ''' nodes do nothing. A profile under a server node takes that parent's list and server, so
    ''' later edits go to that server.
    ''' </summary>
    Private Sub tvProfiles_NodeMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvProfiles.NodeMouseClick

        Dim tn As TreeNode = e.Node

        If (TypeOf (tn.Tag) Is Integer) Then
            ' It's one of the profiles.
            If (Not tn.Parent Is Nothing AndAlso Not tn.Parent.Tag Is Nothing AndAlso tn.Parent.Tag Is "CONNECTION_PROFILE_SERVER_NODE") Then
                m_lstTemp = CType(tn.Parent, ConnectionProfileServerNode).GetConnectionList
                m_lsi = CType(tn.Parent, ConnectionProfileServerNode).GetLsi()

            Else
                ' Without a server parent the list is dropped, so LoadProfileDetails shows an
                ' empty grid.
                m_lstTemp = Nothing
            End If
            btnAddProfile.Enabled = True
            btnRename.Enabled = True
            btnRemove.Enabled = True

            LoadProfileDetails(tn.Tag)

        ElseIf (Not tn.Tag Is Nothing AndAlso tn.Tag Is "CONNECTION_PROFILE_SERVER_NODE") Then
            m_lstTemp = CType(tn, ConnectionProfileServerNode).GetConnectionList
            m_lsi = CType(tn, ConnectionProfileServerNode).GetLsi()
            btnAddProfile.Enabled = True
            ' Only a server is chosen, so rename, remove and the server-row buttons are turned off
            ' until a profile is clicked.
            btnRename.Enabled = False
            btnRemove.Enabled = False
            SetServerButtons(False)
        End If
    End Sub

    ''' <summary>
    ''' A new profile is one item with only an ID and a name, so it shows in the tree but adds no
    ''' grid row. It is not saved here; it reaches the host with the next save from the server-row
    ''' handlers. This needs m_lstTemp to have been set by a node click.
    ''' </summary>
    Private Sub btnAddProfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddProfile.Click
        Dim cpd As New ConnectionProfileAddNew()
        Dim lsi As New LocationServerItem
        If (cpd.ShowDialog = System.Windows.Forms.DialogResult.OK) Then
            lsi.LocationID = -GetUniqueIntID()
            lsi.LocationName = cpd.txtProfile.Text

            m_lstTemp.Add(lsi)
            ' The node goes under the server node that matches m_lsi. LoadProfileDetails then
            ' makes the new item current, so Add Server attaches to it.
            Dim cpsn As ConnectionProfileServerNode = GetSelectedServerNode()
            If (Not cpsn Is Nothing) Then
                Dim tn As TreeNode = cpsn.AddProfileNode(lsi)
                tvProfiles.SelectedNode = tn
            End If
            LoadProfileDetails(lsi.LocationID)


        End If

    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        If (MessageBox.Show(My.Resources.WarningRemoveProfile, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = System.Windows.Forms.DialogResult.No) Then
            Return
        End If


        ' Matches are gathered first and removed afterward, because removing from a List during
        ' its own For Each throws.
        Dim lstRemoved As New List(Of LocationServerItem)
        For Each lsi As LocationServerItem In m_lstTemp
            If (lsi.LocationID = m_CurrentLocation.LocationID) Then
                lstRemoved.Add(lsi)
            End If
        Next
        For Each lsi As LocationServerItem In lstRemoved
            m_lstTemp.Remove(lsi)
        Next

        SaveCurrent()
        ' The whole tree is rebuilt, and the timer fills it again.
        LoadServerList()

    End Sub

    Private Sub btnRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRename.Click
        Dim cpd As New ConnectionProfileAddNew()
        ' The check is false when m_CurrentLocation is Nothing.
        If Not TypeOf (m_CurrentLocation) Is LocationServerItem Then
            MessageBox.Show(My.Resources.ErrorNoProfileSelected, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        cpd.Text = "Rename Profile"
        cpd.txtProfile.Text = m_CurrentLocation.LocationName
        If (cpd.ShowDialog = System.Windows.Forms.DialogResult.OK) Then
            m_CurrentLocation.LocationName = cpd.txtProfile.Text
            If TypeOf (m_lstTemp) Is List(Of LocationServerItem) Then
                ' Every item with the ID is renamed because the tree takes the name from the first
                ' item with that ID.
                For Each itm As LocationServerItem In m_lstTemp
                    If itm.LocationID = m_CurrentLocation.LocationID Then
                        itm.LocationName = m_CurrentLocation.LocationName
                    End If
                Next
            End If
            SaveCurrent()

            ' The rebuild drops the selection, so the name is kept for the timer to reselect the
            ' node once loading ends.
            m_strSelectAfterLoad = m_CurrentLocation.LocationName
            LoadServerList()
        End If


    End Sub
    ''' <summary>
    ''' Finds the top-level server node whose server ID matches m_lsi, not the node selected in the
    ''' tree; returns Nothing when none matches.
    ''' </summary>
    Private Function GetSelectedServerNode() As ConnectionProfileServerNode
        For Each tn As TreeNode In tvProfiles.Nodes
            If Not tn.Tag Is Nothing AndAlso tn.Tag.ToString Is "CONNECTION_PROFILE_SERVER_NODE" Then
                If (CType(tn, ConnectionProfileServerNode).GetLsi.Server.ServerID = m_lsi.Server.ServerID) Then
                    Return CType(tn, ConnectionProfileServerNode)
                End If
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Searches only the direct children of that server node; if several share the name, the last
    ''' one ends up selected.
    ''' </summary>
    Private Sub SelectProfileNode(ByVal strName As String)
        Dim cpsn As ConnectionProfileServerNode = GetSelectedServerNode()
        If (cpsn Is Nothing) Then
            Return
        End If
        For Each tn As TreeNode In cpsn.Nodes
            If TypeOf (tn.Tag) Is Integer AndAlso tn.Text = strName Then
                tvProfiles.SelectedNode = tn
            End If
        Next
    End Sub
    Private Sub SetProfileButtons(ByVal bEnabled As Boolean)
        btnAddProfile.Enabled = bEnabled
        btnRemove.Enabled = bEnabled
        btnRename.Enabled = bEnabled

    End Sub

    ''' <summary>
    ''' The dialog is preloaded from the selected row. On OK, the old item for this location and the
    ''' row's original server ID is removed and a new item from the dialog is appended, so the
    ''' edited row moves to the end of the grid even if another server was chosen.
    ''' </summary>
    Private Sub btnModify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModify.Click
        If (dgProfile.SelectedRows.Count < 1) Then
            Return
        End If
        Dim cps As New ConnectionProfileServer(m_aryLsi)
        Dim r As System.Windows.Forms.DataGridViewRow = dgProfile.SelectedRows(0)
        cps.txtIpAddress.Text = r.Cells("clmIPAddress").Value.ToString
        cps.numCommandPort.Value = CInt(r.Cells("clmCommandPort").Value)
        cps.numDataPort.Value = CInt(r.Cells("clmDataPort").Value)
        cps.ServerID = CInt(r.Cells("clmServerID").Value)
        If (cps.ShowDialog = System.Windows.Forms.DialogResult.OK) Then
            RemoveServer(m_CurrentLocation.LocationID, CInt(r.Cells("clmServerID").Value))
            Dim lsItem As New LocationServerItem
            lsItem.IPAddress = cps.txtIpAddress.Text
            lsItem.CommandPort = Convert.ToInt32(cps.numCommandPort.Value)
            lsItem.DataPort = Convert.ToInt32(cps.numDataPort.Value)
            lsItem.LocationID = m_CurrentLocation.LocationID
            lsItem.LocationName = m_CurrentLocation.LocationName
            lsItem.ServerID = cps.ServerID
            lsItem.UserServerEP = False
            m_lstTemp.Add(lsItem)
            SaveCurrent()
            LoadProfileDetails(lsItem.LocationID)


        End If
    End Sub

    Private Sub btnAddServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddServer.Click
        Dim cps As New ConnectionProfileServer(m_aryLsi)
        If (cps.ShowDialog = System.Windows.Forms.DialogResult.OK) Then
            Dim lsItem As New LocationServerItem

            lsItem.IPAddress = cps.txtIpAddress.Text
            lsItem.CommandPort = Convert.ToInt32(cps.numCommandPort.Value)
            lsItem.DataPort = Convert.ToInt32(cps.numDataPort.Value)
            ' Copying the current location's ID and name makes the new item join that profile.
            lsItem.LocationID = m_CurrentLocation.LocationID
            lsItem.LocationName = m_CurrentLocation.LocationName
            lsItem.ServerID = cps.ServerID
            lsItem.UserServerEP = False
            m_lstTemp.Add(lsItem)
            ' The grid is refreshed before the save, so the row shows even when the save fails.
            LoadProfileDetails(lsItem.LocationID)
            SaveCurrent()
        End If
    End Sub

    Private Sub btnRemoveServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveServer.Click
        If (dgProfile.SelectedRows.Count < 1) Then
            Return
        End If
        Dim r As System.Windows.Forms.DataGridViewRow = dgProfile.SelectedRows(0)
        Dim serverID As Integer = CInt(r.Cells("clmServerID").Value)
        Dim locationID As Integer = m_CurrentLocation.LocationID
        ' Only the first item matching this location and server is removed, and RemoveServer
        ' refreshes the grid.
        RemoveServer(locationID, serverID)

        SaveCurrent()

    End Sub
    ''' <summary>
    ''' Returning right after the Remove stops the For Each from going on over the changed list.
    ''' Only the first match is removed, and nothing happens when none matches.
    ''' </summary>
    Private Sub RemoveServer(ByVal iLocationID As Integer, ByVal iServerID As Integer)
        For Each lsItem As LocationServerItem In m_lstTemp

            If lsItem.LocationID = iLocationID And lsItem.ServerID = iServerID Then
                m_lstTemp.Remove(lsItem)
                LoadProfileDetails(lsItem.LocationID)
                Return
            End If
        Next
    End Sub
    Private Sub SetServerButtons(ByVal bEnabled As Boolean)
        btnAddServer.Enabled = bEnabled
        btnRemoveServer.Enabled = bEnabled
        btnModify.Enabled = bEnabled

    End Sub
    ''' <summary>
    ''' Retrieves the name of this tab.
    ''' </summary>
    Public Function GetName() As String Implements ServerSetupInterface.GetName
        Return My.Resources.ConnectionProfiles
    End Function

    ''' <summary>
    ''' Retrieves the server object with the changes.
    ''' </summary>
    Public Sub GetServerChanges(ByRef svr As Server) Implements ServerSetupInterface.GetServerChanges


    End Sub
    ''' <summary>
    ''' Retrieves the ID of the server that is being configured.
    ''' </summary>
    Public Function GetServerID() As Integer Implements ServerSetupInterface.GetServerID
        ' Gives 0 when no server is chosen or the chosen item has no Server object.
        If (m_lsi Is Nothing) Then
            Return 0
        End If
        If (m_lsi.Server Is Nothing) Then
            Return 0
        End If

        Return m_lsi.Server.ServerID

    End Function

    ''' <summary>
    ''' The tab is itself the setup form.
    ''' </summary>
    Function GetSetupForm() As System.Windows.Forms.Form Implements ServerSetupInterface.GetSetupForm
        Return Me
    End Function

    Public Function IsTabChanged() As Boolean Implements ServerSetupInterface.IsTabChanged
        Return m_bChanged
    End Function

    ''' <summary>
    ''' Only the local server item is kept, and a later server node click replaces it.
    ''' </summary>
    Public Sub LoadServer(ByRef servIn As Server, ByRef lsi As LocalServerItem) Implements ServerSetupInterface.LoadServer
        m_lsi = lsi


    End Sub
    ''' <summary>
    ''' With no Return statement, the function yields False.
    ''' </summary>
    Function SaveServerInfo() As Boolean Implements UI.ServerSetupInterface.SaveServerInfo

        'Do nothing, it's a general setup thing, not server specific.

    End Function

    Public Sub SetApplyButton(ByRef btnApply As System.Windows.Forms.Button) Implements ServerSetupInterface.SetApplyButton
        m_btnApply = btnApply
    End Sub

    Private Sub ConnectionProfileOverview_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The image list is set before LoadServerList so the Connect image index resolves on nodes
        ' added later.
        tvProfiles.ImageList = ImageManagement.GetNewMainImgList

        LoadServerList()
        ' Setting this after the list loads gives the rename, remove and server handlers a
        ' non-Nothing location before any profile is clicked.
        m_CurrentLocation = New LocationServerItem

        m_bLoaded = True

    End Sub

    ''' <summary>
    ''' Stores the caller's list reference; nothing is read from it until Load.
    ''' </summary>
    Public Sub New(ByRef aryLsi As ArrayList)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_aryLsi = aryLsi

    End Sub
    ''' <summary>
    ''' A save that does not reach the host, and any exception from the host call, is shown to the
    ''' user. Finally restores the cursor in every case.
    ''' </summary>
    Private Sub SaveCurrent()
        Try
            Me.Cursor = Cursors.WaitCursor

            ' The full list for the server in m_lsi is sent, not just the change. A False result
            ' is shown as a not-connected error.
            If Not CommandChannelCommands.SetLocationServerItems(m_lstTemp, m_lsi) Then
                MessageBox.Show(My.Resources.ErrorServerNotConnected, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Each tick starts any server node that needs it and keeps the timer running while any node
    ''' reports its nodes not set. For example, with two server nodes where only one is set, it
    ''' keeps ticking; with no server nodes, it stops on the first tick. Once it stops, it selects
    ''' the pending renamed profile.
    ''' </summary>
    Private Sub tmrGeneral_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrGeneral.Tick
        ' Timer will cancel itself once all of the nodes have at least been requested from server.
        Dim bValid As Boolean = False

        For Each tn As TreeNode In tvProfiles.Nodes
            If Not tn.Tag Is Nothing AndAlso tn.Tag Is "CONNECTION_PROFILE_SERVER_NODE" Then
                If CType(tn, ConnectionProfileServerNode).NeedsToInitialize Then
                    CType(tn, ConnectionProfileServerNode).SetNodes()
                End If
                If CType(tn, ConnectionProfileServerNode).AreNodesAlreadySet() = False Then

                    bValid = True ' Keep timer going until something happens.
                End If
            End If
        Next
        If bValid = False Then
            tmrGeneral.Stop()
            If (Not m_strSelectAfterLoad Is Nothing) Then
                SelectProfileNode(m_strSelectAfterLoad)
                m_strSelectAfterLoad = Nothing
            End If
        End If
    End Sub
End Class
