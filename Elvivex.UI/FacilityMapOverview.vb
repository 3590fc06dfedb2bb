' A server-setup tab that lists the facility maps of one connected local server and lets the user
' create, modify, rename or delete them through CommandChannelCommands calls. When the form loads,
' the server combo box is filled from the list given to the constructor. Choosing a server makes
' its entry the current m_lsi, reloads the grid and resets the buttons. Each edit action reads the
' map ID from the selected grid row, fetches or changes that map on the server, and then reloads
' the grid. The context menu and double-click reuse the button handlers, and SetSecurityVisibility
' hides the editing controls from users who are not administrators on a secured server.
Option Explicit On
Option Strict On

Imports Elvivex.LIB
Imports Elvivex.RES

Public Class FacilityMapOverview
    Implements ServerSetupInterface

    Public Sub New(ByRef aryLsi As ArrayList)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The combo box is built from this list when the form loads, so it has to be set here,
        ' before Load runs.
        m_aryLsi = aryLsi
        ' Add any initialization after the InitializeComponent() call.
        AddHandler Me.HelpRequested, AddressOf Me.ProcessHelp
    End Sub
    ''' <summary>
    ''' The server every command-channel call targets. LoadServer sets it, and LoadDataGrid replaces
    ''' it with the selected combo entry; SetSecurityVisibility and GetServerID read it without
    ''' checking for Nothing.
    ''' </summary>
    Dim m_lsi As LocalServerItem
    Dim m_aryLsi As ArrayList
    Dim m_btnApply As Button
    Dim m_bChanged As Boolean = False

    Private Const TAB_HELP As String = "Facility Maps"    'Help key for this tab

    ''' <summary>
    ''' Pairs a display name with its server entry. ToString returns strName so the combo box shows
    ''' the server name, and LoadDataGrid casts the selected item back to this type to reach lsi.
    ''' </summary>
    Private Class MyComboBoxItem
        Public Overrides Function ToString() As String
            Return strName
        End Function
        Public strName As String
        Public lsi As LocalServerItem
    End Class

    ' SERVER SETUP INTERFACE IMPLEMENTATION CODE *************************************************************************************
    Public Sub ProcessHelp(ByVal sender As Object, ByVal helpArgs As HelpEventArgs)
        ' Opens the help file at the keyword-index entry TAB_HELP; the constructor wires this to
        ' F1 help.
        Dim navMode As HelpNavigator = HelpNavigator.KeywordIndex
        Call Help.ShowHelp(Me, My.Resources.HelpFileName, navMode, TAB_HELP)
    End Sub
    Public Function GetName() As String Implements ServerSetupInterface.GetName
        Return My.Resources.FacilityMap
    End Function
    Public Function GetSetupForm() As System.Windows.Forms.Form Implements ServerSetupInterface.GetSetupForm
        Return Me
    End Function
    ''' <summary>
    ''' Only records lsi as the current server; servIn is not kept.
    ''' </summary>
    Public Sub LoadServer(ByRef servIn As Server, ByRef lsi As LocalServerItem) Implements ServerSetupInterface.LoadServer
        m_lsi = lsi
    End Sub
    ''' <summary>
    ''' Has no body, so it returns the Boolean default, False.
    ''' </summary>
    Public Function SaveServerInfo() As Boolean Implements ServerSetupInterface.SaveServerInfo

    End Function
    Public Sub SetApplyButton(ByRef btnApply As Windows.Forms.Button) Implements ServerSetupInterface.SetApplyButton
        m_btnApply = btnApply
    End Sub
    '***************************************************************************************************************************************
    Public Sub LoadComboBox()
        ' Clearing first makes repeated calls rebuild the list instead of appending duplicates.
        cboServers.Items.Clear()
        For Each item As LocalServerItem In m_aryLsi
            ' Only entries whose Status is CONNECTED are offered, so a disconnected server never
            ' appears.
            If item.Status = LocalServerItem.ConnectionStatus.CONNECTED Then
                Dim newItem As New MyComboBoxItem()
                newItem.lsi = item
                newItem.strName = item.Name
                cboServers.Items.Add(newItem)
            End If
        Next
        ' Setting SelectedIndex to 0 raises SelectedIndexChanged, which loads the grid and sets
        ' the buttons. With no connected server, all four buttons stay disabled and the grid stays
        ' empty.
        If cboServers.Items.Count > 0 Then
            cboServers.SelectedIndex = 0
        Else
            btnNew.Enabled = False
            btnRename.Enabled = False
            btnDelete.Enabled = False
            btnModify.Enabled = False

        End If
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        Dim dlg As New FacilityMapSetupNewMap
        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The editor gets the current server and the full server list. The grid is reloaded
            ' only when the editor returns OK.
            Dim frmNewMap As New FacilityMapSetup(m_lsi, m_aryLsi)
            frmNewMap.SetFacilityMap(dlg.Map, dlg.txtMapName.Text)
            If frmNewMap.ShowDialog() = Windows.Forms.DialogResult.OK Then LoadDataGrid()
            ' Buttons are re-enabled only when the grid has rows after the add.
            If dgFaciltyMaps.Rows.Count > 0 Then
                btnNew.Enabled = True
                btnDelete.Enabled = True
                btnModify.Enabled = True
                btnRename.Enabled = True
            End If
        End If
    End Sub
    Private Sub btnModify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModify.Click
        Dim frmNewMap As New FacilityMapSetup(m_lsi, m_aryLsi)
        Try
            Dim row As DataGridViewRow
            Dim map As FaciltyMap = Nothing
            Me.Cursor = Cursors.WaitCursor
            ' With no selected row, Modify is disabled and the handler leaves; the outer Finally
            ' still restores the cursor.
            If dgFaciltyMaps.SelectedRows.Count < 1 Then
                btnModify.Enabled = False
                Exit Sub
            Else
                row = dgFaciltyMaps.SelectedRows(0)
            End If

            If row Is Nothing Then Exit Sub
            ' Val reads leading digits, so a cell of "12abc" gives 12, while an empty or
            ' non-numeric cell gives 0.
            Dim intMapID As Integer = CInt(Val(row.Cells("clmMapID").Value))
            Try
                Me.Cursor = Cursors.WaitCursor
                map = CommandChannelCommands.GetFacilityMap(intMapID, m_lsi)
            Catch eR As Exception
                'Throws an error did not load
                MessageBox.Show(eR.Message, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Leaving here runs both the inner and the outer Finally, so the cursor is
                ' restored either way.
                Exit Sub
            Finally
                Me.Cursor = Cursors.Default
            End Try

            frmNewMap.SetFacilityMap(map)
            If frmNewMap.ShowDialog() = Windows.Forms.DialogResult.OK Then
                LoadDataGrid()
            End If
        Catch eR As Exception
            MessageBox.Show(eR.Message, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub FacilityMapOverview_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        LoadComboBox()
    End Sub
    Private Sub cboServers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboServers.SelectedIndexChanged
        LoadDataGrid()
        EnableDisableButtons()
    End Sub
    Private Sub LoadDataGrid()
        dgFaciltyMaps.Rows.Clear()
        Dim oMaps As ArrayList = Nothing
        ' With nothing selected the grid stays cleared, but SetSecurityVisibility below still runs
        ' against the existing m_lsi.
        If Not cboServers.SelectedIndex < 0 Then
            Dim item As MyComboBoxItem = CType(cboServers.Items(cboServers.SelectedIndex), MyComboBoxItem)
            ' Switching servers changes the target of every later rename, delete and modify.
            m_lsi = item.lsi
            Try
                Me.Cursor = Cursors.WaitCursor
                oMaps = CommandChannelCommands.GetAllFacilityMaps(m_lsi)
            Catch eR As Exception
                'wasn't able to get the list
                MessageBox.Show(eR.Message, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                Me.Cursor = Cursors.Default
            End Try
            ' After a failed fetch the error is shown and the grid is left empty rather than
            ' stopping.
            If oMaps Is Nothing Then oMaps = New ArrayList()
            For Each map As FaciltyMap In oMaps
                ' Values must follow the grid's column order of name, server name, default flag
                ' and ID; the other handlers read clmMapID and clmMapName by name.
                Dim row() As Object = {map.Name, m_lsi.Name, map.IsDefault, map.FacilityMapID}
                dgFaciltyMaps.Rows.Add(row)
            Next
            ' Sorts by the first column, the map name, ascending.
            dgFaciltyMaps.Sort(dgFaciltyMaps.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        End If
        SetSecurityVisibility()
    End Sub

    Private Sub btnRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRename.Click
        Dim row As DataGridViewRow
        Dim frmRename As New FacilityMapRenameName
        Dim map As FaciltyMap = Nothing
        If dgFaciltyMaps.SelectedRows.Count < 1 Then
            btnRename.Enabled = False
            Exit Sub
        Else
            row = dgFaciltyMaps.SelectedRows(0)
        End If

        If row Is Nothing Then Exit Sub
        Try
            Me.Cursor = Cursors.WaitCursor
            map = CommandChannelCommands.GetFacilityMap(CInt(Val(row.Cells("clmMapID").Value)), m_lsi)
        Catch eR As Exception
            'error getting the map
            MessageBox.Show(eR.Message, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try
        ' A failed fetch leaves map as Nothing, so the rename dialog is never shown.
        If map Is Nothing Then Exit Sub
        frmRename.txtOldName.Text = map.Name
        If frmRename.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Only the name is changed; the whole fetched map is sent back with SetFacilityMap.
            map.Name = frmRename.txtNewName.Text
            Try
                Me.Cursor = Cursors.WaitCursor
                CommandChannelCommands.SetFacilityMap(map, m_lsi)
                LoadDataGrid()
            Catch ex As Exception
                ' On success the cursor is restored by LoadDataGrid's Finally; on failure it is
                ' restored here, before the message.
                Me.Cursor = Cursors.Default
                MessageBox.Show(ex.Message, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Rename, Delete and Modify are enabled only while a grid row is selected; this runs after
    ''' each server change, so it reflects the selection left by the reload.
    ''' </summary>
    Private Sub EnableDisableButtons()
        Dim bEnable As Boolean = False
        If dgFaciltyMaps.SelectedRows.Count > 0 Then
            bEnable = True
        End If
        btnRename.Enabled = bEnable
        btnDelete.Enabled = bEnable
        btnModify.Enabled = bEnable

    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim row As DataGridViewRow
        If dgFaciltyMaps.SelectedRows.Count < 1 Then
            btnDelete.Enabled = False
            Exit Sub
        Else
            row = dgFaciltyMaps.SelectedRows(0)
        End If

        If row Is Nothing Then Exit Sub
        Dim intMapID As Integer = CInt(Val(row.Cells("clmMapID").Value))
        Dim strMapName As String = CStr(row.Cells("clmMapName").Value)
        Dim res = My.Resources.WarningDeleteFacilityMap & vbCrLf & strMapName & vbCrLf & My.Resources.ContinueQuestion
        ' Deletion goes ahead only on Yes; the warning names the map from the clmMapName cell.
        If MessageBox.Show(res, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then Exit Sub
        Try
            Me.Cursor = Cursors.WaitCursor
            ' A failed delete shows no message. The grid is reloaded either way, so a map that was
            ' not deleted stays listed.
            CommandChannelCommands.DeleteFacilityMap(intMapID, m_lsi)
        Catch eR As Exception
            'delete failed
        Finally
            Me.Cursor = Cursors.Default
        End Try
        LoadDataGrid()

    End Sub

    Private Sub dgFaciltyMaps_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgFaciltyMaps.DoubleClick
        ' Double-click opens the editor for the selected row, the same as the Modify button.
        btnModify_Click(Nothing, Nothing)
    End Sub

    Private Sub dgFacilityMaps_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles dgFaciltyMaps.MouseDown
        ' Clearing first means a click outside any cell leaves nothing selected. A click on a cell
        ' selects that row, so the context menu acts on the row under the pointer.
        dgFaciltyMaps.ClearSelection()
        Dim hti As DataGridView.HitTestInfo = dgFaciltyMaps.HitTest(e.X, e.Y)
        If hti.Type = DataGridViewHitTestType.Cell Then
            dgFaciltyMaps.Rows(hti.RowIndex).Selected = True
        End If
    End Sub

    Private Sub mnuAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddNew.Click
        btnNew_Click(Nothing, Nothing)
    End Sub
    Private Sub mnuDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelete.Click
        btnDelete_Click(Nothing, Nothing)
    End Sub
    Private Sub mnuProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProperties.Click
        btnModify_Click(Nothing, Nothing)
    End Sub

    Public Sub GetServerChanges(ByRef svr As Elvivex.LIB.Server) Implements ServerSetupInterface.GetServerChanges

    End Sub

    Public Function IsTabChanged() As Boolean Implements ServerSetupInterface.IsTabChanged
        Return m_bChanged
    End Function

    Public Function GetServerID() As Integer Implements ServerSetupInterface.GetServerID
        ' Reads through m_lsi, so a server must already be set by LoadServer or the combo box.
        Return m_lsi.Server.ServerID
    End Function

    Private Sub SetSecurityVisibility()
        Dim bIsHidden As Boolean = False
        ' Controls are hidden only when security is enabled and the user is not confirmed as an
        ' administrator, including when AllUserData is Nothing. With security off, everything is
        ' shown.
        If m_lsi.Server.SecurityEnabled Then
            bIsHidden = True
            If (m_lsi.Server.AllUserData IsNot Nothing) AndAlso m_lsi.Server.AllUserData.ClientSide_IsAdministrator(m_lsi.UserName, m_lsi.Password) Then
                bIsHidden = False
            End If
        End If
        ' The security label is shown exactly when the grid and buttons are hidden.
        lblSecurity.Visible = bIsHidden
        btnNew.Visible = Not bIsHidden
        btnDelete.Visible = Not bIsHidden
        btnRename.Visible = Not bIsHidden
        btnModify.Visible = Not bIsHidden
        dgFaciltyMaps.Visible = Not bIsHidden
        Label1.Visible = Not bIsHidden
        Label2.Visible = Not bIsHidden

    End Sub
End Class
