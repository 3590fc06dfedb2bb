' Edits one guard-tour client task in a dialog. The Load handler fills a camera tree and the user
' and group check lists from the shared local server item. When a task was passed in, it then
' copies that task's fields onto the controls. The OK handler reverses that mapping: it builds a
' fresh ClientTask from the controls and sends it through CommandChannelCommands.UpdateClientTask.
' Cameras, users and groups travel as comma-separated ID strings, the schedule kind is held in
' intParameter1, and times sit on a 1900-01-01 date.
Imports Elvivex.LIB

Public Class GuardTourSetup
    ''' <summary>
    ''' Supplies the server shown in the camera tree, the ServerID stamped on the saved task and the
    ''' user and group lists, and is passed along to UpdateClientTask.
    ''' </summary>
    Dim m_lsi As LocalServerItem
    ''' <summary>
    ''' Task being edited; Nothing means a new tour, so the pickers get m_defaultTime instead of
    ''' task data. It is only read, because saving builds a new ClientTask rather than changing this
    ''' one.
    ''' </summary>
    Dim m_guardTour As ClientTask
    ''' <summary>
    ''' Value placed in all three time pickers when no tour is passed in.
    ''' </summary>
    Dim m_defaultTime As DateTime

    ''' <summary>
    ''' Chains to the one-argument constructor for the server item, then stores the tour to edit.
    ''' </summary>
    Public Sub New(ByVal lsi As LocalServerItem, ByVal guardTour As ClientTask)
        Me.New(lsi)
        m_guardTour = guardTour
    End Sub

    ''' <summary>
    ''' The tree and lists are filled before LoadGuardTourData runs, because that method checks
    ''' camera nodes and list items that must already exist.
    ''' </summary>
    Private Sub GuardTourSetup_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.OEMManagement.viewer
        LoadCameraTreeView()
        LoadUserList()
        LoadGroupList()
        If m_guardTour Is Nothing Then
            dtStartTime.Value = m_defaultTime
            dtEndTime.Value = m_defaultTime
            dtSingleTime.Value = m_defaultTime
        Else
            LoadGuardTourData()
        End If
        
    End Sub

    Private Sub LoadGuardTourData()
        ' The ID is kept in a label so btnOk_Click can read it back; a non-numeric label there
        ' saves with ID 0.
        Me.lblGuardTourID.Text = m_guardTour.ClientTaskID.ToString()
        Me.txtTourName.Text = m_guardTour.Name

        ' intParameter2 is the recurring interval in minutes and intParameter3 is a 0/1 input
        ' flag; any nonzero value checks the box.
        Me.numInterval.Value = m_guardTour.intParameter2
        Me.chkRequireInput.Checked = m_guardTour.intParameter3 <> 0

        'Load cameras that are going to run the guard tour
        Dim camList As New List(Of Integer)
        ' strParameter1 holds camera IDs such as "3,7,12"; empty or non-numeric pieces are
        ' skipped.
        For Each csv As String In m_guardTour.strParameter1.Split(",")
            If csv.Length > 0 AndAlso IsNumeric(csv) Then
                camList.Add(csv)
            End If
        Next

        ' Only the second tree level is scanned: top nodes are servers and each child is cast to
        ' CameraItem, so every camera's check is set to match the saved list.
        For Each node As TreeNode In Me.tvCameras.Nodes
            For Each child As TreeNode In node.Nodes
                If camList.Contains(DirectCast(child, CameraItem).CameraID) Then
                    child.Checked = True
                Else
                    child.Checked = False
                End If
            Next
        Next

        'Load Scheduling of Guard Tour
        Select Case m_guardTour.intParameter1 'Scheduling
            Case ClientTask.ScheduleTypes.RUN_CONTINUOUS
                Me.rdoScheduleRecurring.Checked = True
                ' Only the time of day of the stored start and end is shown, on a fixed 1900-01-01
                ' date, so an end that was moved to the next day on save shows just its time.
                Me.dtStartTime.Value = New DateTime(1900, 1, 1, m_guardTour.StartTime.Hour, m_guardTour.StartTime.Minute, m_guardTour.StartTime.Second)
                Me.dtEndTime.Value = New DateTime(1900, 1, 1, m_guardTour.EndTime.Hour, m_guardTour.EndTime.Minute, m_guardTour.EndTime.Second)
                Me.dtSingleTime.Value = New DateTime(1900, 1, 1, 0, 0, 0)
            Case ClientTask.ScheduleTypes.RUN_ONCE_PER_DAY
                Me.rdoScheduleOnceDaily.Checked = True
                Me.dtStartTime.Value = New DateTime(1900, 1, 1, 0, 0, 0)
                Me.dtEndTime.Value = New DateTime(1900, 1, 1, 0, 0, 0)
                ' Once-daily tours keep their run time in StartTime, so it goes to the single-time
                ' picker while the range pickers are zeroed.
                Me.dtSingleTime.Value = New DateTime(1900, 1, 1, m_guardTour.StartTime.Hour, m_guardTour.StartTime.Minute, m_guardTour.StartTime.Second)
            Case ClientTask.ScheduleTypes.RUN_CLIENT_ONLY
                Me.rdoScheduleOnDemand.Checked = True
                Me.dtStartTime.Value = New DateTime(1900, 1, 1, 0, 0, 0)
                Me.dtEndTime.Value = New DateTime(1900, 1, 1, 0, 0, 0)
                Me.dtSingleTime.Value = New DateTime(1900, 1, 1, 0, 0, 0)
        End Select

        'Load user list
        Select Case m_guardTour.DestinationType     'User List
            Case ClientTask.DestinationTypes.ALL_USERS
                Me.rdoOptionAllUsers.Checked = True
            Case ClientTask.DestinationTypes.LIST_OF_USERS
                Me.rdoOptionUser.Checked = True
                For i As Integer = 0 To Me.lstUsers.Items.Count - 1
                    ' Both the stored list and the ID are wrapped in commas so only whole IDs
                    ' match: with DestinationList "1,12", user 2 looks for ",2," in ",1,12," and
                    ' is not found, while user 12 is.
                    If ("," & m_guardTour.DestinationList & ",").Contains("," & CType(lstUsers.Items(i), Setup_User).UserID.ToString & ",") Then
                        Me.lstUsers.SetItemChecked(i, True)
                    Else
                        Me.lstUsers.SetItemChecked(i, False)
                    End If
                Next
            Case ClientTask.DestinationTypes.LIST_OF_GROUPS
                Me.rdoOptionGroup.Checked = True
                For i As Integer = 0 To Me.lstGroups.Items.Count - 1
                    ' Same whole-ID comma match as the user list, applied to group IDs.
                    If ("," & m_guardTour.DestinationList & ",").Contains("," & CType(lstGroups.Items(i), Setup_Group).GroupID.ToString & ",") Then
                        Me.lstGroups.SetItemChecked(i, True)
                    Else
                        Me.lstGroups.SetItemChecked(i, False)
                    End If
                Next
        End Select
    End Sub

    Private Sub LoadCameraTreeView()
        Me.tvCameras.Nodes.Clear()
        ' With no Server the tree stays empty and no cameras can be checked; children of this node
        ' are cast to CameraItem by the load and save loops.
        If m_lsi.Server IsNot Nothing Then
            Dim server As New ServerItem(m_lsi, 0, True, False)
            server.Text = m_lsi.Server.ServerName
            Me.tvCameras.Nodes.Add(server)
        End If
        Me.tvCameras.ExpandAll()
    End Sub

    Private Sub LoadUserList()
        lstUsers.Items.Clear()
        ' DisplayMember shows UserName while each item stays a Setup_User, which the load and save
        ' code cast back to read UserID.
        lstUsers.DisplayMember = "UserName"
        ' With no UserSetup the list stays empty, so a LIST_OF_USERS tour saves an empty
        ' DestinationList.
        If m_lsi.UserSetup Is Nothing Then Exit Sub 'User and group levels may not be loaded if the user is not a super admin.
        For Each u As Setup_User In m_lsi.UserSetup.GetAllUsers()
            lstUsers.Items.Add(u)
        Next
    End Sub

    Private Sub LoadGroupList()
        Me.lstGroups.Items.Clear()
        Me.lstGroups.DisplayMember = "GroupName"
        If m_lsi.UserSetup Is Nothing Then Exit Sub 'User and group levels may not be loaded if the user is not a super admin.
        For Each u As Setup_Group In m_lsi.UserSetup.GetAllGroups()
            Me.lstGroups.Items.Add(u)
        Next
    End Sub

    Private Sub btnOk_Click(sender As System.Object, e As System.EventArgs) Handles btnOk.Click
        ' Only an empty name is rejected; a name of spaces passes.
        If txtTourName.Text = "" Then
            MessageBox.Show("Tour Name is required.")
            Exit Sub
        End If
        Try
            ' A new object is filled from the controls, so fields not set below are not carried
            ' over from the edited tour.
            Dim guardTour As New ClientTask
            ' ID 0 marks a new task; a loaded tour keeps the ID shown in the label.
            If Not IsNumeric(lblGuardTourID.Text) Then
                guardTour.ClientTaskID = 0
            Else
                guardTour.ClientTaskID = CInt(lblGuardTourID.Text)
            End If
            ' Reads m_lsi.Server directly; if it is Nothing, the exception is handled by the Catch
            ' below.
            guardTour.ServerID = m_lsi.Server.ServerID
            guardTour.Name = txtTourName.Text

            ' CInt(True) is -1 in VB, so Math.Abs turns the check box into 1 or 0.
            guardTour.intParameter3 = Math.Abs(CInt(chkRequireInput.Checked)) 'Require user input; 0 - False, 1 - True

            'Load cameras that will run the guard tour; comma separated list of camera IDs
            guardTour.TaskType = ClientTask.ClientTaskTypes.GUARD_TOUR
            guardTour.strParameter1 = ""
            For Each parentNode As TreeNode In Me.tvCameras.Nodes
                For Each child As TreeNode In parentNode.Nodes
                    If child.Checked Then
                        guardTour.strParameter1 &= CType(child, CameraItem).CameraID.ToString & ","
                    End If
                Next
            Next
            ' Each ID was appended with a trailing comma; trimming turns "3,7," into "3,7", and
            ' gives an empty string when no camera is checked.
            guardTour.strParameter1 = guardTour.strParameter1.TrimEnd(",")

            'Scheduling
            If Me.rdoScheduleRecurring.Checked Then
                guardTour.intParameter1 = ClientTask.ScheduleTypes.RUN_CONTINUOUS
                guardTour.intParameter2 = Me.numInterval.Value  'Minutes
                guardTour.StartTime = Me.dtStartTime.Value
                guardTour.EndTime = Me.dtEndTime.Value
                ' Equal times also count, so 08:00 to 08:00 becomes a full 24-hour span ending the
                ' next day.
                If guardTour.EndTime <= guardTour.StartTime Then
                    'If the interval is 5:00am to 5:00pm, we are good.
                    'If it is 5:00pm to 5:00am, then we need an end time that is the following day.
                    guardTour.EndTime = guardTour.EndTime.AddDays(1)
                End If
            ElseIf Me.rdoScheduleOnceDaily.Checked Then
                guardTour.intParameter1 = ClientTask.ScheduleTypes.RUN_ONCE_PER_DAY
                guardTour.intParameter2 = 0 'No interval
                guardTour.StartTime = Me.dtSingleTime.Value
                guardTour.EndTime = New DateTime(1900, 1, 1, 0, 0, 0)   'No end time
            ElseIf Me.rdoScheduleOnDemand.Checked Then
                guardTour.intParameter1 = ClientTask.ScheduleTypes.RUN_CLIENT_ONLY
                guardTour.intParameter2 = 0
                guardTour.StartTime = New DateTime(1900, 1, 1, 0, 0, 0)
                guardTour.EndTime = New DateTime(1900, 1, 1, 0, 0, 0)
            End If

            'Load user list
            If Me.rdoOptionAllUsers.Checked Then
                guardTour.DestinationType = ClientTask.DestinationTypes.ALL_USERS
            ElseIf Me.rdoOptionUser.Checked Then
                guardTour.DestinationType = ClientTask.DestinationTypes.LIST_OF_USERS
                guardTour.DestinationList = ""
                ' CheckedItems holds Setup_User objects, not IDs, so each is cast to read UserID.
                For Each userID In lstUsers.CheckedItems
                    guardTour.DestinationList &= CType(userID, Setup_User).UserID.ToString & ","
                Next
                guardTour.DestinationList = guardTour.DestinationList.TrimEnd(",")
            ElseIf Me.rdoOptionGroup.Checked Then
                guardTour.DestinationType = ClientTask.DestinationTypes.LIST_OF_GROUPS
                guardTour.DestinationList = ""
                For Each usergroupID In lstGroups.CheckedItems
                    guardTour.DestinationList &= CType(usergroupID, Setup_Group).GroupID.ToString & ","
                Next
                guardTour.DestinationList = guardTour.DestinationList.TrimEnd(",")
            End If

            'Update
            CommandChannelCommands.UpdateClientTask(guardTour, m_lsi)

            ' Any exception while building or sending the task shows its message and keeps the
            ' form open so the edits are not lost.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            MessageBox.Show("Unable to save the guard tour: " & ex.Message)
            ' Setting DialogResult back to None keeps a modal dialog open so the user can correct
            ' and retry.
            Me.DialogResult = Windows.Forms.DialogResult.None
            Exit Sub
        End Try
        
        ' Reached only after a successful update, because the Catch exits first.
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub tvCameras_AfterCheck(sender As Object, e As System.Windows.Forms.TreeViewEventArgs) Handles tvCameras.AfterCheck
        ' Checks set from code report TreeViewAction.Unknown, so only clicks and keys cascade;
        ' this stops CheckChildNodes from re-triggering itself through each child it checks.
        If e.Action = TreeViewAction.ByKeyboard Or e.Action = TreeViewAction.ByMouse Then
            'If the parent was checked/unchecked, update the children.
            CheckChildNodes(e.Node, e.Node.Checked)
        End If
    End Sub

    ''' <summary>
    ''' Recursively gives every descendant the parent's state, so checking a server node checks all
    ''' its cameras.
    ''' </summary>
    Private Sub CheckChildNodes(ByVal parentNode As TreeNode, ByVal checkValue As Boolean)
        If parentNode.Nodes.Count = 0 Then Exit Sub 'No children to update.

        For Each child As TreeNode In parentNode.Nodes
            child.Checked = checkValue
            CheckChildNodes(child, checkValue)
        Next
    End Sub

    Private Sub rdoOptionUser_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rdoOptionUser.CheckedChanged
        'Disable until user selected
        lstUsers.Enabled = rdoOptionUser.Checked
        ' Unchecks every user when this option is left, so checks hidden in a disabled list are
        ' not saved later.
        If Not rdoOptionUser.Checked Then
            For Each i As Integer In lstUsers.CheckedIndices
                lstUsers.SetItemChecked(i, False)
            Next
        End If
    End Sub

    Private Sub rdoOptionGroup_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rdoOptionGroup.CheckedChanged
        'Disable until group selected
        lstGroups.Enabled = rdoOptionGroup.Checked
        ' Clears group checks when this option is left, for the same reason as the user list.
        If Not rdoOptionGroup.Checked Then
            For Each i As Integer In lstGroups.CheckedIndices
                lstGroups.SetItemChecked(i, False)
            Next
        End If
    End Sub

    Private Sub rdoOptionAllUsers_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rdoOptionAllUsers.CheckedChanged
        ' Both lists are disabled here; their checks are cleared by the other two handlers when
        ' those options lose their check.
        lstUsers.Enabled = False
        lstGroups.Enabled = False
    End Sub
End Class
