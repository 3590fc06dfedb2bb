''' <summary>
''' A dialog that edits license-plate groups, plate entries and LPR camera plugins across the local
''' servers passed in through AryLsi. Groups and plates are edited as pending changes: the loaded
''' items stay in "original" lists, and additions and removals go into separate lists. Each display
''' is rebuilt as original plus added minus removed. Those queued changes reach the servers only
''' when OK runs Save, while group property edits and plugin add, modify and delete go out through
''' CommandChannelCommands at once. m_lsi is the current server; the server combo sets it, and
''' plugin lookups also reassign it. AryLsi needs to be assigned before the form loads, because the
''' load handler walks it.
''' </summary>
Public Class LicensePlateRecognition
    ''' <summary>
    ''' Pairs a group with the server it came from, or will be sent to. Save uses the server to
    ''' address each group, and GetGroupList(iServerID) uses it to filter.
    ''' </summary>
    Private Class GroupItem
        Public lpgi As Elvivex.LIB.LicensePlateGroupItem
        Public lsi As LocalServerItem
    End Class
    ''' <summary>
    ''' Entry in cboServers; ToString supplies the text the combo shows, and lsi is the server that
    ''' selecting the entry makes current.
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
    ''' Entry in cboGroups that shows the group name and keeps the group object, so a selection can
    ''' load that group's plates by PlateGroupID.
    ''' </summary>
    Private Class GroupCombo
        Public LPGI As [LIB].LicensePlateGroupItem
        Public ID As Integer
        Public Overrides Function ToString() As String
            Return LPGI.PlateGroupName
        End Function
    End Class

    ''' <summary>
    ''' Plates of the selected group as last read from the server; LoadLicenseList replaces this
    ''' list on every group selection.
    ''' </summary>
    Private m_lstOriginalLPR As List(Of [LIB].LicensePlateItem)
    ''' <summary>
    ''' Groups from every server's LicenseGroups, captured once at load and never sent back as a
    ''' whole.
    ''' </summary>
    Private m_lstOriginalGroups As List(Of GroupItem)
    ''' <summary>
    ''' Plates queued for adding in Save, including edited copies made by btnLicenseProperty_Click.
    ''' </summary>
    Private m_lstLicensesToAdd As List(Of [LIB].LicensePlateItem)
    Private m_lstLicensesToRemove As List(Of [LIB].LicensePlateItem)
    ''' <summary>
    ''' Groups queued for adding; they appear in the display at once but reach the server only in
    ''' Save.
    ''' </summary>
    Private m_lstGroupsToAdd As List(Of GroupItem)
    ''' <summary>
    ''' Original groups queued for removal; they stay in m_lstOriginalGroups and are subtracted when
    ''' the display list is built.
    ''' </summary>
    Private m_lstGroupsToRemove As List(Of GroupItem)

    Private m_aryLsi As ArrayList
    ''' <summary>
    ''' Current server. Group adds, group property edits, plate loading, plate adds and plugin calls
    ''' all target whatever this holds when they run.
    ''' </summary>
    Private m_lsi As LocalServerItem

    Private m_bLoaded As Boolean = False

    Public Property AryLsi() As System.Collections.ArrayList
        Get
            Return m_aryLsi
        End Get
        Set(ByVal value As ArrayList)
            m_aryLsi = value
        End Set
    End Property

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    'load the original groups
    Private Sub LoadOriginalGroups()
        ' Flattens every server's LicenseGroups into GroupItems tagged with the owning server,
        ' skipping servers whose LicenseGroups is Nothing, and then replaces m_lstOriginalGroups
        ' with the result.
        Dim lstItem As GroupItem
        Dim lstGroups As New List(Of GroupItem)
        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.LicenseGroups Is Nothing Then Continue For
            For Each lpg As [LIB].LicensePlateGroupItem In lsi.LicenseGroups
                lstItem = New GroupItem
                lstItem.lpgi = lpg
                lstItem.lsi = lsi
                lstGroups.Add(lstItem)
            Next
        Next
        m_lstOriginalGroups = lstGroups
    End Sub

    'add a group
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ' The new group is tagged with the current server and only queued. Because the group
        ' display is filtered by server, it shows under the server selected now.
        Dim lpgoup As New LicensePlateGroupAdd
        Dim newItem As New GroupItem
        If lpgoup.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        newItem.lsi = m_lsi
        newItem.lpgi = lpgoup.GetNewGroup
        m_lstGroupsToAdd.Add(newItem)
        UpdateGroupDisplay()
    End Sub

    'modify the group
    Private Sub btnProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProperties.Click
        If dgGroups.SelectedRows.Count < 1 Then
            MessageBox.Show("No groups were selected.", My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Dim dr As DataGridViewRow = dgGroups.SelectedRows(0)
        Dim iGroupID As Integer
        Dim gi As [LIB].LicensePlateGroupItem = Nothing
        ' The ID cell is the third value written by UpdateGroupDisplay. A negative ID is looked up
        ' among queued additions, any other ID among the groups loaded from the servers.
        iGroupID = dr.Cells("clmID").Value
        'find the group
        If iGroupID < 0 Then
            For Each lstItem As GroupItem In m_lstGroupsToAdd
                If lstItem.lpgi.PlateGroupID = iGroupID Then
                    gi = lstItem.lpgi
                    Exit For
                End If
            Next
        Else
            For Each lstItem As GroupItem In m_lstOriginalGroups
                If lstItem.lpgi.PlateGroupID = iGroupID Then
                    gi = lstItem.lpgi
                    Exit For
                End If
            Next
        End If
        ' No group with this ID was found in the searched list, so there is nothing to edit.
        If gi Is Nothing Then Exit Sub
        Dim lpgAdd As New LicensePlateGroupAdd
        lpgAdd.SetToModify(gi)
        If lpgAdd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.Cursor = Cursors.WaitCursor
            Dim lpgNew As [LIB].LicensePlateGroupItem = lpgAdd.GetNewGroup
            ' Name and description are copied into the existing object instead of swapping in the
            ' new one, so the instance already held in the original or pending list keeps its ID
            ' and shows the edit.
            gi.PlateGroupDescription = lpgNew.PlateGroupDescription
            gi.PlateGroupName = lpgNew.PlateGroupName
            ' Unlike a new group, a property change is sent straight to the current server instead
            ' of waiting for Save.
            CommandChannelCommands.AddLicenseGroup(gi, m_lsi)
            Me.Cursor = Cursors.Default
            UpdateGroupDisplay()
        End If
    End Sub

    'remove the group
    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        If dgGroups.SelectedRows.Count < 1 Then
            MessageBox.Show("No groups were selected.", My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Dim dr As DataGridViewRow = dgGroups.SelectedRows(0)
        Dim iGroupID As Integer = dr.Cells("clmID").Value
        ' A negative ID means the group was only queued, so dropping it from the add list is
        ' enough. Original groups are queued for removal instead.
        If iGroupID < 0 Then
            For Each lstItem As GroupItem In m_lstGroupsToAdd
                If lstItem.lpgi.PlateGroupID = iGroupID Then
                    ' Exit For is needed right after Remove, because changing a List during For
                    ' Each makes the next iteration throw.
                    m_lstGroupsToAdd.Remove(lstItem)
                    Exit For
                End If
            Next
        Else
            For Each lstItem As GroupItem In m_lstOriginalGroups
                If lstItem.lpgi.PlateGroupID = iGroupID Then
                    ' There is no early exit, so every original entry with this ID is queued. If
                    ' two servers hold the same group ID, both are queued.
                    m_lstGroupsToRemove.Add(lstItem)
                End If
            Next
        End If
        UpdateGroupDisplay()
    End Sub


    'get the display group list
    Private Function GetGroupList() As List(Of [LIB].LicensePlateGroupItem)
        ' Combines all servers. For example, originals A and B, added C and removed B give A and
        ' C. Remove takes out the first matching entry and does nothing if the group is absent.
        Dim lstGroup As New List(Of [LIB].LicensePlateGroupItem)

        'add the original groups
        For Each lstItem As GroupItem In m_lstOriginalGroups
            lstGroup.Add(lstItem.lpgi)
        Next
        'add the added groups
        For Each lstItem As GroupItem In m_lstGroupsToAdd
            lstGroup.Add(lstItem.lpgi)
        Next
        'remove the removed ones
        For Each lstItem As GroupItem In m_lstGroupsToRemove
            lstGroup.Remove(lstItem.lpgi)
        Next
        Return lstGroup
    End Function
    'get the display group list for specified servers
    Private Function GetGroupList(ByVal iServerID As Integer) As List(Of [LIB].LicensePlateGroupItem)
        ' Same combination as above, but each source is first filtered by the owning server's
        ' ServerID. Each GroupItem therefore needs a non-Nothing lsi and Server.
        Dim lstGroup As New List(Of [LIB].LicensePlateGroupItem)

        'add the original groups
        For Each lstItem As GroupItem In m_lstOriginalGroups
            If lstItem.lsi.Server.ServerID = iServerID Then lstGroup.Add(lstItem.lpgi)
        Next
        'add the added groups
        For Each lstItem As GroupItem In m_lstGroupsToAdd
            If lstItem.lsi.Server.ServerID = iServerID Then lstGroup.Add(lstItem.lpgi)
        Next
        'remove the removed ones
        For Each lstItem As GroupItem In m_lstGroupsToRemove
            If lstItem.lsi.Server.ServerID = iServerID Then lstGroup.Remove(lstItem.lpgi)
        Next
        Return lstGroup
    End Function

    'load the group list
    Private Sub LoadGroupList()
        Dim lstGroups As List(Of [LIB].LicensePlateGroupItem)
        lstGroups = CommandChannelCommands.GetLicenseGroupList(m_lsi)
    End Sub
    Private Sub UpdateGroupDisplay()
        Dim lpgi As [LIB].LicensePlateGroupItem
        Dim lsgData() As String
        Dim lgcData As GroupCombo
        Dim lstGroups As List(Of [LIB].LicensePlateGroupItem)
        ' Uses the current server's groups when one is known, otherwise all groups. The grid and
        ' combo are cleared and refilled from the same list so they stay in step.
        If m_lsi IsNot Nothing AndAlso m_lsi.Server IsNot Nothing Then
            lstGroups = GetGroupList(m_lsi.Server.ServerID)
        Else
            lstGroups = GetGroupList()
        End If
        dgGroups.Rows.Clear()
        ' Clearing the combo drops its selection to -1, and cboGroups_SelectedIndexChanged returns
        ' early on that.
        cboGroups.Items.Clear()
        For Each lpgi In lstGroups
            ' Cell order is name, description, ID; the properties and remove handlers read the ID
            ' back through the clmID column.
            lsgData = New String() {lpgi.PlateGroupName, lpgi.PlateGroupDescription, lpgi.PlateGroupID.ToString}
            dgGroups.Rows.Add(lsgData)
            lgcData = New GroupCombo
            lgcData.LPGI = lpgi
            cboGroups.Items.Add(lgcData)
        Next
    End Sub

    'cancel
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Asks for confirmation only when one of the four queued lists has entries. Group property
        ' edits and plugin changes were already sent, so they don't trigger the prompt.
        If m_lstGroupsToAdd.Count > 0 Or m_lstGroupsToRemove.Count > 0 Or m_lstLicensesToAdd.Count > 0 Or m_lstLicensesToRemove.Count > 0 Then
            If MessageBox.Show("Warning: Items are not saved." & vbCrLf & "Are you sure you want to exit?", My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then Exit Sub
        End If
        Me.Close()
    End Sub


    ''' <summary>
    ''' Makes the chosen server current and refilters the group views to it. A selection of -1, as
    ''' happens while the combo is cleared, is ignored.
    ''' </summary>
    Private Sub cboServers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboServers.SelectedIndexChanged
        Dim mbo As myComboBox
        If cboServers.SelectedIndex < 0 Then Exit Sub
        mbo = cboServers.SelectedItem
        m_lsi = mbo.lsi
        UpdateGroupDisplay()
    End Sub

    Private Sub btnAddLpr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddLpr.Click
        Dim lsi As LocalServerItem
        Dim cnt As Integer
        Dim bValid As Boolean = False
        ' bValid becomes True if any server with a Server object passes CheckMinVersion(5, 5, 21,
        ' 1) and has a positive LPRCount; cnt holds the count of the last such server.
        For Each lsi In m_aryLsi
            If lsi.Server Is Nothing Then Continue For
            If lsi.Server.CheckMinVersion(5, 5, 21, 1) AndAlso lsi.Server.LPRCount > 0 Then
                cnt = lsi.Server.LPRCount
                bValid = True
            End If
        Next
        If bValid = False Then
            MessageBox.Show(My.Resources.ErrorNoLPRLicenses, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' On OK, the dialog's chosen server replaces m_lsi and receives the plugin. The list it
        ' returns becomes that server's ServerPlugins, and the grid is rebuilt from all servers.
        Dim aspForm As New AddServerPlugin(m_lsi)
        aspForm.AryLsi = m_aryLsi
        If aspForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim plugin As [LIB].VIPlugin.PlugInBase = aspForm.Plugin
            m_lsi = aspForm.CurrentLsi
            Dim lstPlugin As List(Of [LIB].VIPlugin.PlugInBase)
            lstPlugin = CommandChannelCommands.AddNewPlugin(m_lsi, plugin)
            m_lsi.ServerPlugins = lstPlugin
            LoadAllPlugins()
        End If
    End Sub
    ''' <summary>
    ''' Appends one row per plugin without clearing the grid, so LoadAllPlugins clears it first. The
    ''' plugin ID in the last cell is read back through the clmPluginID column.
    ''' </summary>
    Private Sub LoadDataGrid(ByVal lstPlugins As List(Of [LIB].VIPlugin.PlugInBase))
        If lstPlugins Is Nothing Then Exit Sub
        Dim data() As String
        Dim server As String
        Dim camera As String
        For Each pg As [LIB].VIPlugin.PlugInBase In lstPlugins
            camera = GetCameraName(pg.CameraID)
            server = GetServerNameFromCameraID(pg.CameraID)
            data = New String() {camera, server, pg.PlugInID.ToString}
            dgCameras.Rows.Add(data)
        Next
    End Sub
    Private Sub LoadAllPlugins()
        dgCameras.Rows.Clear()
        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.ServerPlugins Is Nothing Then Continue For
            LoadDataGrid(lsi.ServerPlugins)
        Next
    End Sub
    ''' <summary>
    ''' Returns the first camera with a matching ID across all servers, or "Not Defined". Each
    ''' server that has a Server object needs a non-Nothing Cameras collection.
    ''' </summary>
    Private Function GetCameraName(ByVal iCameraID As Integer) As String
        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.Server Is Nothing Then Continue For
            For Each cam As [LIB].Camera In lsi.Server.Cameras
                If cam.CameraID = iCameraID Then Return cam.CameraName
            Next
        Next
        Return "Not Defined"
    End Function
    ''' <summary>
    ''' Same scan as GetCameraName, but returns the owning server's name.
    ''' </summary>
    Private Function GetServerNameFromCameraID(ByVal iCameraID As Integer) As String
        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.Server Is Nothing Then Continue For
            For Each cam As [LIB].Camera In lsi.Server.Cameras
                If cam.CameraID = iCameraID Then Return lsi.Server.ServerName
            Next
        Next
        Return "Not Defined"
    End Function
    ''' <summary>
    ''' There is no early exit, so when several servers list the same camera ID, the last one
    ''' becomes current.
    ''' </summary>
    Private Sub SetMLsiFromCameraID(ByVal iCameraID As Integer)
        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.Server Is Nothing Then Continue For
            For Each cam As [LIB].Camera In lsi.Server.Cameras
                If cam.CameraID = iCameraID Then m_lsi = lsi
            Next
        Next
    End Sub
    ''' <summary>
    ''' Uses reflection to find the enum member field named by the value's text and returns the text
    ''' of its first [LIB].DescriptionAttribute, or the member name when it has none.
    ''' </summary>
    Private Function GetNameFromType(ByVal Type As [LIB].VIPlugin.PluginType) As String
        Dim fi As System.Reflection.FieldInfo = Type.GetType().GetField(Type.ToString())
        Dim DescriptionAttributes() As [LIB].DescriptionAttribute = DirectCast(fi.GetCustomAttributes(GetType([LIB].DescriptionAttribute), False), [LIB].DescriptionAttribute())
        If (Not (DescriptionAttributes) Is Nothing) And DescriptionAttributes.Length > 0 Then
            Return DescriptionAttributes(0).Description
        Else
            Return Type.ToString
        End If
    End Function
    ''' <summary>
    ''' Same lookup as the overload above, for PluginDriveType values.
    ''' </summary>
    Private Function GetNameFromType(ByVal Type As [LIB].VIPlugin.PluginDriveType) As String
        Dim fi As System.Reflection.FieldInfo = Type.GetType().GetField(Type.ToString())
        Dim DescriptionAttributes() As [LIB].DescriptionAttribute = DirectCast(fi.GetCustomAttributes(GetType([LIB].DescriptionAttribute), False), [LIB].DescriptionAttribute())
        If (Not (DescriptionAttributes) Is Nothing) And DescriptionAttributes.Length > 0 Then
            Return DescriptionAttributes(0).Description
        Else
            Return Type.ToString
        End If
    End Function

    Private Sub btnModifyLpr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModifyLpr.Click
        If dgCameras.SelectedRows.Count < 1 Then Exit Sub
        Dim dr As DataGridViewRow = dgCameras.SelectedRows(0)
        Dim iPluginID As Integer = dr.Cells("clmPluginID").Value
        ' GetPluginByID also makes the plugin's server current. It has to run before the dialog is
        ' built, so that the dialog and AddNewPlugin both use that server.
        Dim plugin As [LIB].VIPlugin.PlugInBase = GetPluginByID(iPluginID)
        If plugin Is Nothing Then Exit Sub
        Dim aspForm As New AddServerPlugin(m_lsi)
        aspForm.AryLsi = m_aryLsi
        aspForm.Plugin = plugin
        If aspForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            plugin = aspForm.Plugin
            Dim lstPlugin As List(Of [LIB].VIPlugin.PlugInBase)
            lstPlugin = CommandChannelCommands.AddNewPlugin(m_lsi, plugin)
            m_lsi.ServerPlugins = lstPlugin
            LoadAllPlugins()
        End If
    End Sub
    ''' <summary>
    ''' Returns the first plugin with this ID and, as a side effect, sets m_lsi to the server that
    ''' holds it. If no plugin matches, it returns Nothing and leaves m_lsi unchanged.
    ''' </summary>
    Private Function GetPluginByID(ByVal iPluginID As Integer) As [LIB].VIPlugin.PlugInBase
        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.ServerPlugins Is Nothing Then Continue For
            For Each pg As [LIB].VIPlugin.PlugInBase In lsi.ServerPlugins
                If pg.PlugInID = iPluginID Then
                    m_lsi = lsi
                    Return pg
                End If
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The plate is queued, not sent. When a group is selected, its ID is stored as text in the
    ''' plate's LicenseGroups, and Save later passes that value to AddLicenseItem.
    ''' </summary>
    Private Sub btnManualAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnManualAdd.Click
        Dim lpiAdd As New LicensePlateAdd
        If lpiAdd.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
        Dim lpi As [LIB].LicensePlateItem = lpiAdd.GetLicensePlate
        If cboGroups.SelectedIndex >= 0 Then
            Dim gic As GroupCombo = cboGroups.SelectedItem
            lpi.LicenseGroups = gic.LPGI.PlateGroupID.ToString
        End If
        m_lstLicensesToAdd.Add(lpi)
        UpdateLicenseDisplay()
    End Sub

    ''' <summary>
    ''' The import dialog gets the group list from all servers, and every imported plate is appended
    ''' to the pending adds.
    ''' </summary>
    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim lptc As New LicenseImportFromCSV
        Dim lstAdd As List(Of [LIB].LicensePlateItem)
        Dim lpi As [LIB].LicensePlateItem
        lptc.Groups = GetGroupList()
        If lptc.ShowDialog() = Windows.Forms.DialogResult.OK Then
            lstAdd = lptc.GetImportedLicenses
            For Each lpi In lstAdd
                m_lstLicensesToAdd.Add(lpi)
            Next
        End If
    End Sub
    'get the list of plates to display
    Private Function GetLicenseList() As List(Of [LIB].LicensePlateItem)
        ' Same original plus added minus removed combination as for groups. Pending adds are not
        ' filtered by group, so they appear under whichever group is selected.
        Dim lstLicense As New List(Of [LIB].LicensePlateItem)
        Dim lpi As [LIB].LicensePlateItem
        'add the original licenses
        For Each lpi In m_lstOriginalLPR
            lstLicense.Add(lpi)
        Next
        'add the added licenses
        For Each lpi In m_lstLicensesToAdd
            lstLicense.Add(lpi)
        Next
        'remove the removed ones
        For Each lpi In m_lstLicensesToRemove
            lstLicense.Remove(lpi)
        Next
        Return lstLicense
    End Function
    ''' <summary>
    ''' Replaces the originals with the current server's plates for this group and redraws. The
    ''' pending add and remove lists survive group switches.
    ''' </summary>
    Private Sub LoadLicenseList(ByVal iLicenseList As Integer)
        Dim lstLpi As List(Of [LIB].LicensePlateItem)
        lstLpi = CommandChannelCommands.GetLicenseList(iLicenseList, m_lsi)
        m_lstOriginalLPR = lstLpi
        UpdateLicenseDisplay()
    End Sub
    Private Sub UpdateLicenseDisplay()
        Dim lstLicense As List(Of [LIB].LicensePlateItem)
        Dim data() As String
        lstLicense = GetLicenseList()
        dgLicenses.Rows.Clear()
        For Each lpi As [LIB].LicensePlateItem In lstLicense
            ' The group column shows the group name, and the LicenseID in cell index 2 is what the
            ' delete and properties handlers read back.
            data = New String() {lpi.LicensePlate, GetLicenseName(lpi.LicenseGroups), lpi.LicenseID.ToString}
            dgLicenses.Rows.Add(data)
        Next
    End Sub
    ''' <summary>
    ''' Searches all servers' groups. With no match the ID itself is returned as text, for example 7
    ''' gives "7".
    ''' </summary>
    Private Function GetLicenseName(ByVal iGroupID As Integer) As String
        Dim lstGroups As List(Of [LIB].LicensePlateGroupItem) = GetGroupList()
        For Each lg As [LIB].LicensePlateGroupItem In lstGroups
            If lg.PlateGroupID = iGroupID Then Return lg.PlateGroupName
        Next
        Return iGroupID.ToString
    End Function

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If dgLicenses.SelectedRows.Count < 1 Then
            MessageBox.Show("No License Plates were selected.", My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Dim dr As DataGridViewRow = dgLicenses.SelectedRows(0)
        Dim iLicenseID As Integer = dr.Cells(2).Value
        ' Same rule as for groups: a negative ID is dropped from the queued adds, and any other ID
        ' queues the matching original plates for removal.
        If iLicenseID < 0 Then
            For Each lpi As [LIB].LicensePlateItem In m_lstLicensesToAdd
                If lpi.LicenseID = iLicenseID Then
                    ' Exit For right after Remove keeps For Each from throwing on the changed
                    ' list.
                    m_lstLicensesToAdd.Remove(lpi)
                    Exit For
                End If
            Next
        Else
            For Each lpi As [LIB].LicensePlateItem In m_lstOriginalLPR
                If lpi.LicenseID = iLicenseID Then
                    m_lstLicensesToRemove.Add(lpi)
                End If
            Next
        End If
        UpdateLicenseDisplay()
    End Sub

    ''' <summary>
    ''' Lists only servers that have a Server object with a positive LPRCount, and makes the first
    ''' of them current. Selecting index 0 raises cboServers_SelectedIndexChanged, which sets it
    ''' again and fills the group views.
    ''' </summary>
    Private Sub LoadServerList()
        Dim bFirst As Boolean = True
        cboServers.Items.Clear()
        If m_aryLsi Is Nothing Then Exit Sub
        Dim mbo As myComboBox
        Dim lsi As LocalServerItem
        For Each lsi In m_aryLsi
            If lsi.Server Is Nothing Then Continue For
            If lsi.Server.LPRCount > 0 Then
                If bFirst = True Then
                    m_lsi = lsi
                    bFirst = False
                End If
                mbo = New myComboBox
                mbo.strName = lsi.Name
                mbo.lsi = lsi
                cboServers.Items.Add(mbo)
            End If
        Next
        If cboServers.Items.Count > 0 Then
            cboServers.SelectedIndex = 0
        Else
            ' With no eligible server the group buttons are disabled, since a new group would have
            ' no server to belong to.
            btnAdd.Enabled = False
            btnProperties.Enabled = False
            btnRemove.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' The lists are created first because selecting a server inside LoadServerList triggers
    ''' UpdateGroupDisplay, which reads them. Original groups are loaded before the server list so
    ''' that first display is complete.
    ''' </summary>
    Private Sub LicensePlateRecognition_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Icon = My.Resources.OEMManagement.viewer
        m_lstLicensesToAdd = New List(Of [LIB].LicensePlateItem)
        m_lstLicensesToRemove = New List(Of [LIB].LicensePlateItem)
        m_lstOriginalLPR = New List(Of [LIB].LicensePlateItem)
        m_lstGroupsToAdd = New List(Of GroupItem)
        m_lstGroupsToRemove = New List(Of GroupItem)
        m_lstOriginalGroups = New List(Of GroupItem)
        LoadOriginalGroups()
        LoadServerList()
        LoadAllPlugins()
        m_bLoaded = True
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Save runs before the dialog result is set, so callers see OK only after the sends have
        ' been attempted.
        Save()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    'write change to server
    Private Sub Save()
        ' Sends group additions, then group removals, then plate additions. Plates go to the
        ' current server rather than to a server stored per item. An exception stops the remaining
        ' sends and is caught here, so the cursor is restored and OK still closes the form.
        Me.Cursor = Cursors.WaitCursor
        Try
            For Each lstItem As GroupItem In m_lstGroupsToAdd
                CommandChannelCommands.AddLicenseGroup(lstItem.lpgi, lstItem.lsi)
            Next
            For Each lstItem As GroupItem In m_lstGroupsToRemove
                CommandChannelCommands.RemoveLicenseGroup(lstItem.lpgi.PlateGroupID, lstItem.lsi)
            Next
            For Each lpi As [LIB].LicensePlateItem In m_lstLicensesToAdd
                CommandChannelCommands.AddLicenseItem(lpi, lpi.LicenseGroups, m_lsi)
            Next
            For Each lpi As [LIB].LicensePlateItem In m_lstLicensesToRemove

            Next
        Catch ex As Exception

        End Try
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Index 2 is the plate tab. Without groups the plate controls are hidden and a hint label
    ''' shown. Otherwise the first group is selected, which raises cboGroups_SelectedIndexChanged
    ''' and loads its plates only when the index actually changes.
    ''' </summary>
    Private Sub tabMain_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabMain.SelectedIndexChanged
        Select Case tabMain.SelectedIndex
            Case 2
                Dim bNoGroups As Boolean
                If cboGroups.Items.Count = 0 Then
                    bNoGroups = True
                Else
                    cboGroups.SelectedIndex = 0
                    bNoGroups = False
                End If
                dgLicenses.Visible = Not bNoGroups
                Label2.Visible = Not bNoGroups
                cboGroups.Visible = Not bNoGroups
                btnManualAdd.Visible = Not bNoGroups
                btnDelete.Visible = Not bNoGroups
                lblConfigureGroups.Visible = bNoGroups
        End Select
    End Sub

    ''' <summary>
    ''' Loads the selected group's plates from the current server. The Finally block restores the
    ''' cursor whether or not the load throws.
    ''' </summary>
    Private Sub cboGroups_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboGroups.SelectedIndexChanged
        If cboGroups.SelectedIndex < 0 Then Exit Sub
        Dim gic As GroupCombo = cboGroups.SelectedItem
        Try
            Me.Cursor = Cursors.WaitCursor
            LoadLicenseList(gic.LPGI.PlateGroupID)
        Catch ex As Exception

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Finds the plate by the ID in cell index 2; if several share the ID, the last one is edited.
    ''' The edited copy is queued as an addition, and the old item is taken out of whichever list
    ''' held it.
    ''' </summary>
    Private Sub btnLicenseProperty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLicenseProperty.Click
        If dgLicenses.SelectedRows.Count < 1 Then Exit Sub
        Dim dr As DataGridViewRow = dgLicenses.SelectedRows(0)
        Dim iID As Integer = dr.Cells(2).Value
        Dim lstItems As List(Of [LIB].LicensePlateItem) = GetLicenseList()
        Dim lpiAdd As New LicensePlateAdd
        Dim lpiNew As [LIB].LicensePlateItem
        Dim lpi As [LIB].LicensePlateItem = Nothing
        For Each lp As [LIB].LicensePlateItem In lstItems
            If lp.LicenseID = iID Then
                lpi = lp
                lpiAdd.SetLicensePlate(lp)
            End If
        Next
        If lpiAdd.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        lpiNew = lpiAdd.GetLicensePlate
        'remove the plate
        If lpi IsNot Nothing Then
            If m_lstOriginalLPR.Contains(lpi) Then
                ' The original is removed from the loaded list itself rather than queued for
                ' removal, so it disappears from the display right away.
                m_lstOriginalLPR.Remove(lpi)
            ElseIf m_lstLicensesToAdd.Contains(lpi) Then
                m_lstLicensesToAdd.Remove(lpi)
            End If
        End If
        m_lstLicensesToAdd.Add(lpiNew)
        UpdateLicenseDisplay()
    End Sub

    ''' <summary>
    ''' Finds the selected plugin and makes its server current before calling DeletePlugin. Exit For
    ''' leaves only the inner loop, so a matching ID on a later server would replace the choice.
    ''' </summary>
    Private Sub btnRemoveLpr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveLpr.Click
        If dgCameras.SelectedRows.Count < 1 Then Exit Sub
        Dim dr As DataGridViewRow = dgCameras.SelectedRows(0)
        Dim iPluginID As Integer = dr.Cells("clmPluginID").Value
        Dim plugin As [LIB].VIPlugin.PlugInBase = Nothing
        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.ServerPlugins Is Nothing Then Continue For
            For Each pg As [LIB].VIPlugin.PlugInBase In lsi.ServerPlugins
                If pg.PlugInID = iPluginID Then
                    plugin = pg
                    m_lsi = lsi
                    Exit For
                End If
            Next
        Next
        Me.Cursor = Cursors.WaitCursor
        CommandChannelCommands.DeletePlugin(m_lsi, plugin)
        Me.Cursor = Cursors.Default
        LoadAllPlugins()
    End Sub
End Class
