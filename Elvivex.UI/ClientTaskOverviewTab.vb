' Shows the client tasks of one chosen server as a settings tab and lets the user add, edit or
' delete guard tour tasks. The constructor keeps the caller's list of server items; on Load,
' LoadServerList fills the combo with the non-failover servers, and selecting the first one raises
' SelectedIndexChanged, which sets m_lsi and binds that server's ClientTasks to the grid. After an
' OK from GuardTourSetup or a confirmed delete, the list is fetched again through
' CommandChannelCommands and the grid is rebound. The context menu and double-click reuse the
' button handlers, so m_lsi must already be set for any of them to work.
Public Partial Class ClientTaskOverviewTab
  Implements ServerSetupInterface

  ''' <summary>
  ''' Server items passed to the constructor; LoadServerList reads them on each load.
  ''' </summary>
  Private m_aryLsi As ArrayList
  ''' <summary>
  ''' Server chosen in the combo, and the target of every add, edit and delete; it is Nothing until
  ''' a server is selected, and LoadTaskList exits early in that case.
  ''' </summary>
  Private m_lsi As LocalServerItem
  ''' <summary>
  ''' Reported by IsTabChanged; only SetApply sets it, and only when an Apply button was given.
  ''' </summary>
  Private m_bChanged As Boolean = False
  Private m_btnApply As Button


  ''' <summary>
  ''' Keyword looked up in the help file's keyword index.
  ''' </summary>
  Const TAB_HELP As String = "Client Task"

  Public Function GetName() As String Implements ServerSetupInterface.GetName
    Return My.Resources.GuardTour
  End Function

  Public Sub GetServerChanges(ByRef svr As [LIB].Server) Implements ServerSetupInterface.GetServerChanges

  End Sub

  ''' <summary>
  ''' Returns 0 when no server is selected or the selected item has no Server.
  ''' </summary>
  Public Function GetServerID() As Integer Implements ServerSetupInterface.GetServerID
    If m_lsi Is Nothing Then Return 0
    If m_lsi.Server Is Nothing Then Return 0
    Return m_lsi.Server.ServerID
  End Function

  Public Function GetSetupForm() As Form Implements ServerSetupInterface.GetSetupForm
    Return Me
  End Function

  Public Function IsTabChanged() As Boolean Implements ServerSetupInterface.IsTabChanged
    Return m_bChanged
  End Function

  Public Sub LoadServer(ByRef servIn As [LIB].Server, ByRef lsi As LocalServerItem) Implements ServerSetupInterface.LoadServer

  End Sub

  Public Function SaveServerInfo() As Boolean Implements ServerSetupInterface.SaveServerInfo

  End Function

  Public Sub SetApplyButton(ByRef btnApply As Button) Implements ServerSetupInterface.SetApplyButton
    m_btnApply = btnApply
  End Sub

  Public Sub New(ByRef aryLsi As ArrayList)
    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    m_aryLsi = aryLsi
    ' F1 on this form opens the keyword index entry named by TAB_HELP.
    AddHandler HelpRequested, AddressOf ProcessHelp
  End Sub

  Public Sub ProcessHelp(sender As Object, helpArgs As System.Windows.Forms.HelpEventArgs)
    Dim hn As HelpNavigator = HelpNavigator.KeywordIndex
    Help.ShowHelp(Me, My.Resources.HelpFileName, hn, TAB_HELP)
  End Sub

  ''' <summary>
  ''' The grid is still empty here, so Remove and Properties start disabled; LoadServerList then
  ''' triggers the first task load.
  ''' </summary>
  Private Sub ClientTaskOverviewTab_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
    SetButtonProperties()
    LoadServerList()

  End Sub

  Private Sub gridTasks_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles gridTasks.CellFormatting
    ' Unset times arrive as Nothing, which for DateTime is DateTime.MinValue; replacing the value
    ' with DBNull shows an empty cell instead of a midnight time. Or evaluates both sides, so both
    ' columns must exist.
    If e.ColumnIndex = gridTasks.Columns("StartTime").Index Or e.ColumnIndex = gridTasks.Columns("EndTime").Index Then
      If CType(e.Value, DateTime) = Nothing Then
        e.Value = DBNull.Value
      End If
    End If
  End Sub

  Private Sub gridTasks_DoubleClick(sender As Object, e As System.EventArgs) Handles gridTasks.DoubleClick
    ' Same as Properties; if MouseDown just cleared the selection, for example on a header, the
    ' handler exits at its row check.
    btnProperties_Click(Nothing, Nothing)
  End Sub

  Private Sub gridTasks_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles gridTasks.MouseDown
    ' The selection is cleared first, so a click outside any cell leaves no row selected and
    ' SelectionChanged disables Remove and Properties; a click on a cell selects its whole row.
    gridTasks.ClearSelection()
    Dim hti As DataGridView.HitTestInfo = gridTasks.HitTest(e.X, e.Y)
    If hti.Type = DataGridViewHitTestType.Cell Then gridTasks.Rows(hti.RowIndex).Selected = True
  End Sub

  Private Sub gridTasks_CurrentCellDirtyStateChanged(sender As Object, e As System.EventArgs) Handles gridTasks.CurrentCellDirtyStateChanged
    ' Pushes the edited value into the bound item at once rather than when the cell loses focus.
    If gridTasks.IsCurrentCellDirty Then gridTasks.CommitEdit(DataGridViewDataErrorContexts.Commit)
  End Sub

  Private Sub gridTasks_SelectionChanged(sender As Object, e As System.EventArgs) Handles gridTasks.SelectionChanged
    ' Remove and Properties need a selected row; both handlers also check this themselves.
    If gridTasks.SelectedRows.Count > 0 Then
      btnRemove.Enabled = True
      btnProperties.Enabled = True
    Else
      btnRemove.Enabled = False
      btnProperties.Enabled = False
    End If
  End Sub

  Private Sub SetButtonProperties()
    If gridTasks.SelectedRows.Count < 1 Then
      btnRemove.Enabled = False
      btnProperties.Enabled = False
    Else
      btnRemove.Enabled = True
      btnProperties.Enabled = True
    End If
  End Sub

  Private Sub LoadServerList()
    Dim sc As New myComboBox
    cboServers.Items.Clear()
    Dim localServerItem As LocalServerItem
    For Each localServerItem In m_aryLsi
      ' Failover servers and items without a Server are left out of the combo.
      If localServerItem.Server IsNot Nothing AndAlso Not localServerItem.Server.IsFailOverServer Then
        sc = New myComboBox
        sc.strName = localServerItem.Name
        sc.lsi = localServerItem
        cboServers.Items.Add(sc)
      End If
    Next

    If cboServers.Items.Count > 0 Then
      ' Setting the index raises SelectedIndexChanged, which loads the first server's tasks; with
      ' no servers, all three buttons stay disabled.
      cboServers.SelectedIndex = 0
    Else
      btnAdd.Enabled = False
      btnProperties.Enabled = False
      btnRemove.Enabled = False
    End If
  End Sub

  Private Sub LoadTaskList()
    If m_lsi Is Nothing Then Exit Sub
    ' Columns are matched by name below; only Name, StartTime, EndTime and intParameter1 stay
    ' visible, while the rest, including ClientTaskID used by Remove, are hidden.
    Me.gridTasks.DataSource = m_lsi.ClientTasks

    For Each dgc As DataGridViewColumn In gridTasks.Columns
      Select Case dgc.Name
        Case "Name"
          dgc.Visible = True
        Case "StartTime"
          dgc.HeaderText = "Start Time"
          dgc.Visible = True
          ' For example, 14:05 shows as "2:05 PM".
          dgc.DefaultCellStyle.Format = "h:mm tt"
        Case "EndTime"
          dgc.HeaderText = "End Time"
          dgc.Visible = True
          dgc.DefaultCellStyle.Format = "h:mm tt"
        Case "intParameter1"
          dgc.Visible = True
          dgc.HeaderText = "Schedule Type"
        Case Else
          dgc.Visible = False
      End Select
    Next
    ' The fill widths are shared again among the columns left visible.
    gridTasks.PerformLayout()

    ' Rows are rebuilt whenever the grid is rebound, so the context menu is attached again each
    ' time.
    For Each dgvr As DataGridViewRow In gridTasks.Rows
      dgvr.ContextMenuStrip = gridTasksContextMenu
    Next

    SetSecurityVisibility()
  End Sub

  Private Sub SetSecurityVisibility()
    ' Fixed at False, so the label stays hidden and the task controls stay visible.
    Dim bSecurity As Boolean = False

    lblSecurity.Visible = bSecurity
    btnAdd.Visible = Not bSecurity
    btnRemove.Visible = Not bSecurity
    btnProperties.Visible = Not bSecurity
    gridTasks.Visible = Not bSecurity
    Label2.Visible = Not bSecurity
  End Sub

  Private Sub cboServers_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboServers.SelectedIndexChanged
    ' After Items.Clear the index is -1, and there is no item to read.
    If cboServers.SelectedIndex < 0 Then Exit Sub
    Dim sc As myComboBox = CType(cboServers.Items(cboServers.SelectedIndex), myComboBox)
    m_lsi = sc.lsi
    LoadTaskList()
  End Sub

  Private Sub btnAdd_Click(sender As System.Object, e As System.EventArgs) Handles btnAdd.Click
    ' Given only the server, GuardTourSetup creates a new tour; the list is refreshed only when
    ' the dialog returns OK.
    Dim frmSetup As New GuardTourSetup(m_lsi)
    If frmSetup.ShowDialog() = Windows.Forms.DialogResult.OK Then
      m_lsi.ClientTasks = CommandChannelCommands.GetClientTasks(m_lsi)
      LoadTaskList()
    End If
  End Sub

  Private Sub btnRemove_Click(sender As System.Object, e As System.EventArgs) Handles btnRemove.Click
    If gridTasks.SelectedRows.Count = 0 Then Exit Sub

    Dim dgvr As DataGridViewRow = gridTasks.SelectedRows(0)
    ' Id and name come from the first selected row's cells, not from the bound object.
    Dim iTourId As Integer = CType(dgvr.Cells("ClientTaskID").Value, Integer)
    Dim strName As String = dgvr.Cells("Name").Value.ToString

    Dim strMsg As String = My.Resources.WarningDeleteGuardTour & " " & _
    strName & " and all of its reports." & ControlChars.NewLine & ControlChars.NewLine & My.Resources.ContinueQuestion
    ' Answering No leaves the task untouched; the delete runs only after Yes.
    If MessageBox.Show(strMsg, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then Exit Sub

    CommandChannelCommands.DeleteClientTask(iTourId, m_lsi)
    ' The list is fetched fresh from the server rather than edited locally, then rebound.
    m_lsi.ClientTasks = CommandChannelCommands.GetClientTasks(m_lsi)
    LoadTaskList()
  End Sub

  Private Sub btnProperties_Click(sender As System.Object, e As System.EventArgs) Handles btnProperties.Click
    If gridTasks.SelectedRows.Count = 0 Then Exit Sub

    ' The bound item can be cast to ClientTask because the grid's source is m_lsi.ClientTasks.
    Dim ct As [LIB].ClientTask = CType(gridTasks.SelectedRows(0).DataBoundItem, [LIB].ClientTask)
    Dim frmSetup As GuardTourSetup
    Select Case CType(ct.TaskType, [LIB].ClientTask.ClientTaskTypes)
      Case [LIB].ClientTask.ClientTaskTypes.AutoLayout
      Case [LIB].ClientTask.ClientTaskTypes.GuardTour
        ' Given an existing task, the same dialog edits that task instead of creating a new one.
        frmSetup = New GuardTourSetup(m_lsi, ct)
        If frmSetup.ShowDialog() = Windows.Forms.DialogResult.OK Then
          m_lsi.ClientTasks = CommandChannelCommands.GetClientTasks(m_lsi)
          LoadTaskList()
        End If
      Case Else
        'This should never happen. You have no code for this type of client task. 
    End Select
  End Sub

  Private Sub SetApply()
    If m_btnApply Is Nothing Then Exit Sub
    m_bChanged = True
    m_btnApply.Enabled = True
  End Sub

  ''' <summary>
  ''' Wraps a server item for the combo; ToString supplies the text shown in the list.
  ''' </summary>
  Private Class myComboBox
    Public strName As String
    Public lsi As LocalServerItem
    Public bAll As Boolean = False

    Public Overrides Function ToString() As String
      Return Me.strName
    End Function
  End Class

  ''' <summary>
  ''' Uses the same path as the Remove button, including its confirmation prompt.
  ''' </summary>
  Private Sub mnuRemove_Click(sender As System.Object, e As System.EventArgs) Handles mnuRemove.Click
    btnRemove_Click(Nothing, Nothing)
  End Sub

  Private Sub mnuProperties_Click(sender As System.Object, e As System.EventArgs) Handles mnuProperties.Click
    btnProperties_Click(Nothing, Nothing)
  End Sub
End Class
