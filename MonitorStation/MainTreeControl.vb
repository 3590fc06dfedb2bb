' Builds and refreshes the main monitoring tree in one of three views: enterprise, facility map or
' layout, each filled from the list of local server items. The chosen view is kept in a shared
' field and saved to configuration whenever a loader runs, so the next start reopens it through
' InitializeTreeMode. RefreshTree rebuilds the current view, and UpdateStatus is called repeatedly
' to compare each aggregate node's child count with the server data, rebuild nodes whose counts
' differ and add nodes whose data has since arrived. IsMapRootNode decides which facility maps are
' top-level, so maps linked inside other maps are not listed twice.
Imports Elvivex.LIB
Imports Elvivex.UI

Public Class MainTreeControl
    Public Enum TreeControlMode
        FacilityMapMode
        LayoutMode
        EnterpriseMode
    End Enum

    ''' <summary>
    ''' Shared by every caller, so all trees using these helpers see the same mode; it starts in
    ''' enterprise mode until a loader or the setter changes it.
    ''' </summary>
    Private Shared m_Mode As TreeControlMode = TreeControlMode.EnterpriseMode
    ''' <summary>
    ''' Setting this also writes the mode's integer value to the "TreeStartupMode" configuration
    ''' key, so each loader that assigns it also persists the view for the next start.
    ''' </summary>
    Public Shared Property StartupMode() As TreeControlMode
        Get
            Return m_Mode
        End Get
        Set(ByVal value As TreeControlMode)
            m_Mode = value
            VIConfig.VISetConfigureValue("TreeStartupMode", CInt(value).ToString)
        End Set
    End Property
    Public Shared ReadOnly Property TreeMode() As TreeControlMode
        Get
            Return m_Mode
        End Get
    End Property

    ''' <summary>
    ''' A missing or empty configuration value falls back to enterprise mode; the stored text is the
    ''' enum's integer, e.g. "1" selects LayoutMode.
    ''' </summary>
    Public Shared Sub InitializeTreeMode(ByVal tv As TreeView, ByVal aryLsi As ArrayList, ByRef lbl As Label)
        Dim mode As TreeControlMode
        Dim res As String = VIConfig.VIGetConfigureValue("TreeStartupMode")
        If res Is Nothing Then
            res = CInt(TreeControlMode.EnterpriseMode).ToString
        End If
        If res = String.Empty Then
            res = CInt(TreeControlMode.EnterpriseMode).ToString
        End If
        ' If the conversion throws, the exception is swallowed and mode keeps its default value,
        ' FacilityMapMode (0).
        Try
            mode = CType(res, TreeControlMode)
        Catch ex As Exception

        End Try
        ' The enterprise loader always runs first and sets the mode to enterprise; for the other
        ' two modes the matching loader then clears the tree and overwrites both the mode and the
        ' saved value.
        LoadEnterpriseEvents(tv, aryLsi, lbl)
        Select Case mode
            Case TreeControlMode.FacilityMapMode
                LoadFacilityMapNodes(tv, aryLsi, lbl)
            Case TreeControlMode.LayoutMode
                LoadLayoutNodes(tv, aryLsi, lbl)
        End Select
    End Sub
    ''' <summary>
    ''' Orders facility maps by Name with String.Compare, which is culture-aware and case-sensitive.
    ''' </summary>
    Private Class CompareFM
        Implements IComparer

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Compare = String.Compare(CType(x, FaciltyMap).Name, CType(y, FaciltyMap).Name)
        End Function
    End Class
    Private Class CompareLayout
        Implements IComparer

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Compare = String.Compare(CType(x, LayoutClass).Name, CType(y, LayoutClass).Name)
        End Function
    End Class
    ''' <summary>
    ''' Lists only root facility maps from every server, sorted by name, each with its camera list
    ''' loaded.
    ''' </summary>
    Public Shared Sub LoadFacilityMapNodes(ByVal tv As TreeView, ByVal aryLsi As ArrayList, ByRef lbl As Label)
        lbl.Text = My.Resources.FacilityMapView
        Dim tempFM As FacilityMapNode
        Dim lsi As LocalServerItem
        Dim fm As FaciltyMap
        Dim faciltyMapArray As New ArrayList
        Dim oComparer As New CompareFM
        StartupMode = TreeControlMode.FacilityMapMode
        tv.Nodes.Clear()
        For Each lsi In aryLsi
            ' Servers whose map list has not arrived yet (Nothing) are skipped.
            If lsi.FacilityMapArray IsNot Nothing Then
                For Each fm In lsi.FacilityMapArray
                    '(dq) Filter out the attached child map 
                    If IsMapRootNode(fm, aryLsi) = True Then
                        faciltyMapArray.Add(fm)
                    End If
                Next
            End If
        Next
        faciltyMapArray.Sort(oComparer)
        For Each fm In faciltyMapArray
            Dim tempLsi As LocalServerItem = Nothing
            ' The node gets no owning server item here, only the full server list to search.
            tempFM = New FacilityMapNode(fm, tempLsi, aryLsi, False)
            tempFM.LoadCameraList(False, True)
            tv.Nodes.Add(tempFM)
        Next fm
    End Sub
    ''' <summary>
    ''' Shows layouts either grouped per server in priority order or as one list sorted by name
    ''' across all servers, depending on m_mOptions.LayoutServerName, with a layout-groups node
    ''' first when any group exists.
    ''' </summary>
    Public Shared Sub LoadLayoutNodes(ByVal tv As TreeView, ByVal aryLsi As ArrayList, ByRef lbl As Label)
        lbl.Text = My.Resources.LayoutView
        Dim tempLEN As LayoutElementTreeNode
        Dim lsi As LocalServerItem
        Dim lay As LayoutClass
        Dim layoutArray As New ArrayList
        Dim layoutOwners As New Hashtable

        'For the sort
        Dim oComparer As New CompareLayout

        StartupMode = TreeControlMode.LayoutMode
        tv.Nodes.Clear()
        For Each lsi In aryLsi

            If lsi.LayoutArray IsNot Nothing Then
                ' Starting the maximum at 0 means layouts with a negative priority are never
                ' matched by the 0..max loop below and are left out.
                Dim maxPriority As Integer = 0
                For Each lay In lsi.LayoutArray
                    If lay.Priority > maxPriority Then maxPriority = lay.Priority
                Next
                ' Emits layouts in ascending priority within each server, e.g. priorities 2, 0, 1
                ' are added as 0, 1, 2; layouts sharing a priority keep their list order.
                For i As Integer = 0 To maxPriority
                    For Each lay In lsi.LayoutArray
                        If lay.Priority = i Then
                            If m_mOptions.LayoutServerName Then
                                tempLEN = New LayoutElementTreeNode(lay, lsi, False)
                                tempLEN.LoadCameraNodes(aryLsi)
                                tv.Nodes.Add(tempLEN)
                            Else
                                ' The owning server is remembered beside each layout because the
                                ' name sort below discards the per-server grouping.
                                layoutArray.Add(lay)
                                layoutOwners(lay) = lsi
                            End If

                        End If
                    Next
                Next
            End If
        Next
        If Not m_mOptions.LayoutServerName Then
            layoutArray.Sort(oComparer)
            For Each lay In layoutArray
                ' The server that reported this layout becomes the owner.
                Dim tempLsi As LocalServerItem = CType(layoutOwners(lay), LocalServerItem)
                tempLEN = New LayoutElementTreeNode(lay, tempLsi, False)
                tempLEN.LoadCameraNodes(aryLsi)
                tv.Nodes.Add(tempLEN)
            Next
        End If

        ' Only tests whether any layout group exists on any server; the exact count is not used
        ' beyond that.
        Dim iLsiGroupCount As Integer = 0

        For Each lsi In aryLsi
            If lsi.LayoutGroups IsNot Nothing Then
                For Each lg As LayoutGroup In lsi.LayoutGroups
                    iLsiGroupCount += 1
                Next
            End If
        Next

        If iLsiGroupCount > 0 Then
            Dim all As LayoutGroupsOverviewTreeNode = New LayoutGroupsOverviewTreeNode(aryLsi)
            ' Inserted at index 0 so the groups overview sits above the layout nodes added
            ' earlier.
            tv.Nodes.Insert(0, all)
        End If

    End Sub


    ''' <summary>
    ''' Asks each server that is not disconnected for its server class through the command channel.
    ''' </summary>
    Public Shared Sub UpdateLsiServerClasses(ByRef aryLsi As ArrayList)
        Dim lsi As LocalServerItem
        For Each lsi In aryLsi
            If lsi.Status <> LocalServerItem.ConnectionStatus.DISCONNECTED Then
                CommandChannelCommands.GetServerClass(lsi)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each loader reassigns StartupMode to the mode it shows, so a refresh also rewrites the same
    ''' value to configuration.
    ''' </summary>
    Public Shared Sub RefreshTree(ByVal tv As TreeView, ByVal aryLsi As ArrayList, ByRef lbl As Label)

        Select Case m_Mode
            Case TreeControlMode.EnterpriseMode
                LoadEnterpriseEvents(tv, aryLsi, lbl)
            Case TreeControlMode.FacilityMapMode
                LoadFacilityMapNodes(tv, aryLsi, lbl)
            Case TreeControlMode.LayoutMode
                LoadLayoutNodes(tv, aryLsi, lbl)
        End Select

    End Sub
    ''' <summary>
    ''' Adds, in order, the monitored servers node, one node per server group, the all-layouts and
    ''' all-facility-maps nodes, then the actions and health monitor nodes only when there is data
    ''' for them.
    ''' </summary>
    Public Shared Sub LoadEnterpriseEvents(ByVal tv As TreeView, ByVal aryLsi As ArrayList, ByRef lbl As Label)
        lbl.Text = My.Resources.EnterpriseView
        StartupMode = TreeControlMode.EnterpriseMode

        tv.Nodes.Clear()
        Dim node As System.Windows.Forms.TreeNode = New MonitorServersTreeNode(aryLsi)
        tv.Nodes.Add(node)

        Dim servGrpArray As ArrayList = ServersGroupNode.GetServersGroups()
        For Each grpName As String In servGrpArray
            node = New ServersGroupNode(grpName)
            tv.Nodes.Add(node)
        Next

        node = New AllLayoutsNode(aryLsi, m_mOptions.LayoutServerName)
        tv.Nodes.Add(node)
        node = New AllFacilityMapsNode(aryLsi, m_mOptions.FMServerName)
        tv.Nodes.Add(node)

        Dim cnt As Integer = 0

        For Each lsi As LocalServerItem In aryLsi
            cnt += lsi.Tasks.Count
        Next

        ' The actions node is added only when at least one server has a task.
        If cnt > 0 Then
            node = New AllActionNodes(aryLsi)
            tv.Nodes.Add(node)

        End If

        Dim haMonitors As ArrayList = HealthMonitorItem.GetHealthMonitorItems()

        If haMonitors.Count > 0 Then

            ' One parent health monitor node carries no address; each child holds one monitor's
            ' address, port and the server list.
            node = New HealthMonitorNode()
            tv.Nodes.Add(node)

            For Each haMon As HealthMonitorItem In haMonitors
                Dim tempHMN As HealthMonitorNode = New HealthMonitorNode()
                tempHMN.IPAddress = haMon.IPAddr
                tempHMN.Port = haMon.Port
                tempHMN.AryLsi = aryLsi
                node.Nodes.Add(tempHMN)
            Next
        End If


    End Sub
    ''' <summary>
    ''' Set to True by UpdateStatus when it adds the actions node later; nothing in this class
    ''' resets it.
    ''' </summary>
    Public Shared m_bNeedToInitActionTree As Boolean = False
    ''' <summary>
    ''' Walks the top-level nodes by their Tag string, rebuilding any aggregate node whose child
    ''' count no longer matches the server data, then applies a per-mode catch-up for nodes or
    ''' entries that were missing when the tree was first built.
    ''' </summary>
    Public Shared Sub UpdateStatus(ByRef tv As TreeView, ByRef aryLsi As ArrayList, ByRef mlc As MainLayoutControl, ByRef pnlFront As Panel)
        ' Static, so it persists across calls: once the startup facility map window has been
        ' opened, later calls never open it again.
        Static bUpdatedFMList As Boolean = False 'Boolean indicated whether we have updated the facilityMapList, so we will not update them in the treeView again
        ' These flags record which aggregate nodes were found in the tree, so the enterprise
        ' branch below adds only the missing ones.
        Dim bAllFacilityMapsUpdated As Boolean = False
        Dim bAllLayoutsUpdated As Boolean = False
        Dim bAllActionsUpdated As Boolean = False
        Dim bAllDecodersUpdated As Boolean = False
        Dim bNeedsToUpdateLayouts As Boolean = False
        Dim bAllLayoutGroupsUpdated As Boolean = False
        Try
            For Each node As System.Windows.Forms.TreeNode In tv.Nodes
                Select Case node.Tag
                    Case "IPSERVERS_NODE"
                        ' Cameras in the layout control are refreshed only when the node reports a
                        ' status change and a layout control was supplied.
                        If CType(node, MonitorServersTreeNode).MonitorUpdateStatus And mlc IsNot Nothing Then
                            mlc.UpdateCameras(aryLsi, pnlFront)
                        End If
                    Case "SERVERGROUP_NODE"
                        If CType(node, ServersGroupNode).UpdateStatus And mlc IsNot Nothing Then
                            mlc.UpdateCameras(aryLsi, pnlFront)
                        End If
                    Case "EVENTS_NODE"
                        CType(node, EventsNode).UpdateStatus()
                    Case "ALL_ACTION_NODES"
                        bAllActionsUpdated = True
                        ' Counts only active custom-alarm conditions on enabled tasks, e.g. three
                        ' such conditions against two child nodes triggers a rebuild.
                        Dim cnt As Integer = 0
                        For Each lsi As LocalServerItem In aryLsi
                            If lsi.Tasks Is Nothing Then Continue For
                            For Each task As VITask In lsi.Tasks
                                If task.Conditions IsNot Nothing Then
                                    For Each cond As TaskCondition In task.Conditions
                                        If cond.Type = TaskCondition.ConditionTypes.CUSTOM_ALARM And cond.Active And task.Enabled Then
                                            cnt = cnt + 1
                                        End If
                                    Next
                                End If
                            Next
                        Next
                        If cnt <> node.Nodes.Count Then
                            CType(node, AllActionNodes).InitializeNode()
                        End If
                    Case "ALL_LAYOUTS_NODE"
                        bAllLayoutsUpdated = True
                        Dim cnt As Integer = 0
                        For Each lsi As LocalServerItem In aryLsi
                            If lsi.NeedsUpdateLayouts Then
                                ' The server's flag is cleared as it is read, so a requested
                                ' layout update causes one rebuild and not one on every call.
                                bNeedsToUpdateLayouts = True
                                lsi.NeedsUpdateLayouts = False
                            End If
                            If lsi.LayoutArray IsNot Nothing Then
                                cnt += lsi.LayoutArray.Count
                            End If
                        Next
                        If cnt <> node.Nodes.Count Or bNeedsToUpdateLayouts Then
                            CType(node, AllLayoutsNode).InitializeNode()
                        End If
                    Case "ALL_FACILITYMAPS_NODE"
                        bAllFacilityMapsUpdated = True
                        Dim cnt As Integer = 0
                        Dim bNewFMAdded As Boolean = False
                        Dim FMInTree As New List(Of String)
                        Dim FMInlsi As New List(Of String)
                        For Each lsi As LocalServerItem In aryLsi
                            If lsi.FacilityMapArray IsNot Nothing Then
                                cnt += lsi.FacilityMapArray.Count

                                For Each fm As FaciltyMap In lsi.FacilityMapArray
                                    FMInlsi.Add(fm.Name)
                                Next
                            End If
                        Next

                        For Each fm As TreeNode In node.Nodes
                            FMInTree.Add(fm.Text)
                        Next

                        ' Except yields the distinct map names present on the servers but not
                        ' shown as node text, so a renamed map is caught even when the totals
                        ' match, e.g. servers A, B against tree A, C gives {B}.
                        Dim notInTree As List(Of String) = FMInlsi.Except(FMInTree).ToList
                        ' The name check only counts when both lists are non-empty, so an empty
                        ' tree is handled by the count comparison alone.
                        If FMInlsi.Count > 0 And FMInTree.Count > 0 And notInTree.Count > 0 Then bNewFMAdded = True
                        If cnt <> node.Nodes.Count Or bNewFMAdded Then
                            ' Before the maps node is rebuilt, the configured startup map is
                            ' opened maximized in its own window when the option is on and it has
                            ' not been shown yet.
                            If m_mOptions.StartupFacilityMap And bUpdatedFMList = False Then
                                For Each lsi As LocalServerItem In aryLsi
                                    If lsi.FacilityMapArray IsNot Nothing Then
                                        For Each fm As FaciltyMap In lsi.FacilityMapArray
                                            If fm.FacilityMapID = m_mOptions.StartupFMId Then
                                                Dim FMWidow As New FacilityMapShow(fm, lsi, pnlFront, mlc, aryLsi)
                                                FMWidow.AryLsi = aryLsi
                                                FMWidow.Show()
                                                FMWidow.WindowState = System.Windows.Forms.FormWindowState.Maximized
                                                bUpdatedFMList = True

                                            End If
                                        Next
                                    End If
                                Next
                            End If
                            CType(node, AllFacilityMapsNode).InitializeNode()
                        End If
                    Case "ALL_DECODERS_NODE"
                        bAllDecodersUpdated = True
                        Dim cnt As Integer = 0
                        For Each lsi As LocalServerItem In aryLsi
                            If lsi.Server IsNot Nothing AndAlso lsi.Server.NetworkDecoders IsNot Nothing Then
                                cnt += lsi.Server.NetworkDecoders.Count
                            End If
                        Next
                        If cnt <> node.Nodes.Count Then
                            ' Existing children are removed first, so the rebuild starts from an
                            ' empty node.
                            node.Nodes.Clear()
                            CType(node, AllNetworkDecoders).InitializeNode()
                        End If

                    Case "LAYOUTS_GROUP_TREE_NODE"
                        bAllLayoutGroupsUpdated = True
                        Dim cnt As Integer = 0
                        For Each lsi As LocalServerItem In aryLsi
                            If lsi.LayoutGroups IsNot Nothing Then
                                cnt += lsi.LayoutGroups.Count
                            End If
                        Next
                        If cnt <> node.Nodes.Count Then
                            ' As for decoders, the group children are cleared before being
                            ' rebuilt.
                            node.Nodes.Clear()
                            CType(node, LayoutGroupsOverviewTreeNode).InitializeNodes()
                        End If
                End Select
            Next

            'Below code added for workaround for incomplete tree structure loading when servers are connected
            'When treeStartup mode is FacilityMapMode
            If m_Mode = TreeControlMode.FacilityMapMode Then
                ' Counts root maps the same way LoadFacilityMapNodes selects them; when there are
                ' more than the tree's top-level nodes, the whole view is reloaded.
                Dim cnt As Integer = 0
                Dim lbl As Label
                For Each lsi As LocalServerItem In aryLsi
                    If lsi.Status = LocalServerItem.ConnectionStatus.CONNECTED Then
                    End If
                    If lsi.FacilityMapArray IsNot Nothing Then
                        For Each fm As FaciltyMap In lsi.FacilityMapArray
                            If IsMapRootNode(fm, aryLsi) Then cnt += 1
                        Next
                    End If
                Next

                If cnt > tv.Nodes.Count() Then
                    ' A throwaway Label is passed so the reload does not change the caller's view
                    ' caption.
                    lbl = New Label
                    LoadFacilityMapNodes(tv, aryLsi, lbl)
                End If
            ElseIf m_Mode = TreeControlMode.LayoutMode Then
                Dim cnt As Integer = 0
                Dim lbl As Label
                For Each lsi As LocalServerItem In aryLsi
                    If lsi.Status = LocalServerItem.ConnectionStatus.CONNECTED Then
                    End If
                    If lsi.LayoutArray IsNot Nothing Then
                        cnt += lsi.LayoutArray.Count()
                    End If
                Next

                ' Compares the total layout count with the top-level node count and reloads the
                ' view only when the tree has fewer nodes.
                If cnt > tv.Nodes.Count() Then
                    lbl = New Label
                    LoadLayoutNodes(tv, aryLsi, lbl)
                End If

            ElseIf m_Mode = TreeControlMode.EnterpriseMode Then
                ' Runs only when at least one aggregate node was absent from the tree; the
                ' decoders and layout-groups nodes are never created by LoadEnterpriseEvents, so
                ' this is the only place they are added.
                If bAllFacilityMapsUpdated = False Or bAllLayoutsUpdated = False Or bAllActionsUpdated = False Or bAllDecodersUpdated = False Or bAllLayoutGroupsUpdated = False Then
                    Dim iFacilityMapCount As Integer = 0
                    Dim iAlertTaskCount As Integer = 0
                    Dim iLayoutCount As Integer = 0
                    Dim iAudioDecodersCount As Integer = 0
                    Dim iLayoutGroupsCount As Integer = 0

                    For Each lsi As LocalServerItem In aryLsi
                        ' FacilityMapArray, LayoutArray, Tasks and LayoutGroups are skipped while
                        ' still Nothing.
                        If lsi.FacilityMapArray IsNot Nothing Then iFacilityMapCount += lsi.FacilityMapArray.Count
                        If lsi.LayoutArray IsNot Nothing Then iLayoutCount += lsi.LayoutArray.Count
                        If lsi.Tasks IsNot Nothing Then iAlertTaskCount += lsi.Tasks.Count
                        If lsi.LayoutGroups IsNot Nothing Then iLayoutGroupsCount += lsi.LayoutGroups.Count
                        If Not lsi.Server Is Nothing AndAlso Not lsi.Server.NetworkDecoders Is Nothing Then
                            iAudioDecodersCount += lsi.Server.NetworkDecoders.Count
                        End If

                    Next

                    ' Each missing node is appended only when its data exists, e.g. no facility
                    ' maps on any server means no maps node yet.
                    If bAllFacilityMapsUpdated = False And iFacilityMapCount > 0 Then
                        tv.Nodes.Add(New FacilityMapsNode())
                    End If

                    If bAllLayoutsUpdated = False And iLayoutCount > 0 Then
                        tv.Nodes.Add(New LayoutsTreeNode())
                    End If

                    If bAllActionsUpdated = False And iAlertTaskCount > 0 Then
                        tv.Nodes.Add(New AllActionNodes(aryLsi))
                        ' Marks that the actions node was added after the initial build.
                        m_bNeedToInitActionTree = True
                    End If

                    If bAllDecodersUpdated = False And iAudioDecodersCount > 0 Then
                        tv.Nodes.Add(New AllNetworkDecoders(aryLsi))
                    End If

                    If bAllLayoutGroupsUpdated = False And iLayoutGroupsCount > 0 Then
                        tv.Nodes.Add(New LayoutGroupsOverviewTreeNode(aryLsi))
                    End If

                End If

            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns False when any item of any facility map on any server links to this map as a site
    ''' map by its ID, so only unlinked maps are treated as roots; e.g. if map 5 has a site-map item
    ''' with ItemID 7, map 7 is not a root.
    ''' </summary>
    Private Shared Function IsMapRootNode(ByRef fm As FaciltyMap, ByRef aryLsi As ArrayList) As Boolean
        Dim bIsRootNode As Boolean = True
        ' The scan continues after a match, and an exception ends it while keeping whatever result
        ' was reached so far.
        Try
            For Each tempLsi As LocalServerItem In aryLsi
                If tempLsi.FacilityMapArray IsNot Nothing Then
                    For Each tempFm As FaciltyMap In tempLsi.FacilityMapArray
                        If tempFm.FacilityMapItems IsNot Nothing Then
                            For Each fmi As FacilityMapItem In tempFm.FacilityMapItems
                                If fmi.LinkType = VITypes.FacilityMapItemTypes.NODE_TYPE_SITE_MAP And fmi.ItemID = fm.FacilityMapID Then
                                    bIsRootNode = False
                                End If
                            Next

                        End If
                    Next
                End If
            Next
        Catch ex As Exception

        End Try
        Return bIsRootNode
    End Function

End Class
