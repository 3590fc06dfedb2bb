' Provides a dialog that edits an alarm-window task action. Initialize must run before ShowDialog,
' because the Load handler reads both the stored action and the server item. FillForm copies the
' action into the controls, and btnOk_Click writes them back only after the recipient choice
' passes its check. The checked list clstUsers shows either user names or group names, and
' UserList holds a comma-joined list of whichever is checked. The groups option is hidden when the
' server is older than 5.0.0.23.
Imports Elvivex.LIB

Public Class ActionAlarmWindow
    Implements ActionSetupInterface
    Private m_lsi As LocalServerItem
    Private m_MsgInst_Action As Elvivex.LIB.AlarmWindow_Action
    ''' <summary>
    ''' Set only after FillForm has finished, so the radio Click handlers rebuild the list only once
    ''' the form has been filled.
    ''' </summary>
    Private m_bLoaded As Boolean = False

    ''' <summary>
    ''' The action and server item are only stored here; the controls are filled later, when Load
    ''' runs.
    ''' </summary>
    Public Sub Initialize(ByVal ta As Elvivex.LIB.TaskAction, ByRef lsi As LocalServerItem) Implements ActionSetupInterface.Initialize
        m_lsi = lsi
        m_MsgInst_Action = ta

    End Sub

    Public Overloads Function ShowDialog() As System.Windows.Forms.DialogResult Implements ActionSetupInterface.ShowDialog
        Return MyBase.ShowDialog()
    End Function

    Private Sub ActionAlarmWindow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Icon = My.Resources.OEMManagement.viewer()
        FillForm()
        m_bLoaded = True
        OEMControl.StampForm(Me, My.Resources.MonitorStation, True, True)
    End Sub

    Private Sub FillForm()
        txtName.Text = m_MsgInst_Action.Name
        If m_lsi.Server.CheckMinVersion(5, 0, 0, 23) = False Then
            rdoGroup.Visible = False
        End If
        LoadCameraInfo()

        If m_MsgInst_Action.AllUsers = True Then
            rdoAll.Checked = True
            rdoSelect.Checked = False
            rdoGroup.Checked = False
        Else
            If m_MsgInst_Action.UseGroups = True AndAlso m_lsi.Server.CheckMinVersion(5, 0, 0, 23) = True Then
                rdoAll.Checked = False
                rdoSelect.Checked = False
                rdoGroup.Checked = True
                LoadGroupList()
            Else
                rdoAll.Checked = False
                rdoSelect.Checked = True
                rdoGroup.Checked = False
                LoadUserList()
            End If
        End If

        txtMessage.Text = m_MsgInst_Action.Message
        ' NumericUpDown throws if the stored interval is outside the control's Minimum to Maximum
        ' range.
        nudInterval.Value = CDec(m_MsgInst_Action.WaitInterval)
    End Sub

    Private Sub LoadUserList()
        Dim listUsers As Generic.List(Of Elvivex.LIB.Setup_User)
        Dim idx As Integer
        Dim userStr As String = Nothing

        clstUsers.Items.Clear()
        ' With no user setup the list stays empty, so OK in user or group mode reports that
        ' nothing was selected.
        If m_lsi.UserSetup Is Nothing Then Exit Sub

        listUsers = m_lsi.UserSetup.GetAllUsers()
        ' Wrapping in commas makes the search below match whole names only: for UserList "ann,bob"
        ' the text becomes ",ann,bob,", which contains ",bob," but not ",bo,".
        If m_MsgInst_Action.UserList IsNot Nothing Then userStr = "," & m_MsgInst_Action.UserList & ","
        clstUsers.Items.Clear()
        For Each user As Elvivex.LIB.Setup_User In listUsers
            clstUsers.Items.Add(user.UserName.Trim)
            If userStr IsNot Nothing AndAlso userStr.IndexOf("," + user.UserName.Trim + ",") >= 0 Then
                idx = clstUsers.Items.Count - 1
                clstUsers.SetItemChecked(idx, True)
            End If
        Next
    End Sub

    Private Sub LoadGroupList()
        Dim listGroups As Generic.List(Of Elvivex.LIB.Setup_Group)
        Dim idx As Integer
        Dim userStr As String = Nothing

        clstUsers.Items.Clear()
        If m_lsi.UserSetup Is Nothing Then Exit Sub

        listGroups = m_lsi.UserSetup.GetAllGroups()
        If m_MsgInst_Action.UserList IsNot Nothing Then userStr = "," & m_MsgInst_Action.UserList & ","
        clstUsers.Items.Clear()
        For Each group As Elvivex.LIB.Setup_Group In listGroups
            clstUsers.Items.Add(group.GroupName.Trim)
            If userStr IsNot Nothing AndAlso userStr.IndexOf("," + group.GroupName.Trim + ",") >= 0 Then
                idx = clstUsers.Items.Count - 1
                clstUsers.SetItemChecked(idx, True)
            End If
        Next
    End Sub


    ''' <summary>
    ''' Adds cameras in order of CameraPosition from 0 to the largest value. Positions 2, 0, 1 give
    ''' the order 0, 1, 2, and cameras that share a position keep their collection order.
    ''' </summary>
    Private Sub LoadCameraInfo()
        Dim obj As Camera
        Dim maxPos As Integer = 0

        cboCamera.Items.Clear()
        For Each obj In m_lsi.Server.Cameras
            If obj.CameraPosition > maxPos Then maxPos = obj.CameraPosition
        Next
        For i As Integer = 0 To maxPos
            For Each obj In m_lsi.Server.Cameras
                If obj.CameraPosition = i Then
                    Dim myCamera As myCameraCombo = New myCameraCombo()
                    myCamera.MyCamera = obj
                    myCamera.MyName = obj.CameraName
                    cboCamera.Items.Add(myCamera)
                End If
            Next
        Next
        ' Defaults to the first camera, then moves to the stored CameraID if one matches.
        If cboCamera.Items.Count > 0 Then cboCamera.SelectedIndex = 0
        For i As Integer = 0 To cboCamera.Items.Count - 1
            If DirectCast(cboCamera.Items(i), myCameraCombo).MyCamera.CameraID = m_MsgInst_Action.CameraID Then
                cboCamera.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rebuilding the list drops checks made in the other mode and re-checks the names stored in
    ''' UserList.
    ''' </summary>
    Private Sub rdoGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoGroup.Click
        If m_bLoaded = True Then
            LoadGroupList()
        End If
    End Sub

    Private Sub rdoSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoSelect.Click
        If m_bLoaded = True Then
            LoadUserList()
        End If
    End Sub

    ''' <summary>
    ''' Name, camera, interval and unit are assigned before the recipient check, so a rejected OK
    ''' has already changed those values on the action.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        m_MsgInst_Action.Name = txtName.Text
        If cboCamera.SelectedItem IsNot Nothing Then
            m_MsgInst_Action.CameraID = DirectCast(cboCamera.SelectedItem, myCameraCombo).MyCamera.CameraID
        End If
        m_MsgInst_Action.WaitInterval = nudInterval.Value
        ' List indexes 0, 1 and 2 are stored as unit codes 2, 3 and 4. Any other index, including
        ' -1 when nothing is chosen, keeps the stored unit (2 for a new action).
        Select Case cboUnit.SelectedIndex
            Case 0
                m_MsgInst_Action.WaitIntervalUnit = 2
            Case 1
                m_MsgInst_Action.WaitIntervalUnit = 3
            Case 2
                m_MsgInst_Action.WaitIntervalUnit = 4
        End Select

        ' In all-users mode, UserList is still overwritten below with whatever is checked in the
        ' list.
        If rdoAll.Checked = True Then
            m_MsgInst_Action.AllUsers = True
            m_MsgInst_Action.UseGroups = False
        Else
            If rdoGroup.Checked = True Then
                If clstUsers.CheckedItems.Count = 0 Then
                    MessageBox.Show(My.Resources.ErrorNoGroupsSelected, My.Resources.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                Else
                    m_MsgInst_Action.AllUsers = False
                    m_MsgInst_Action.UseGroups = True
                End If
            Else
                If clstUsers.CheckedItems.Count = 0 Then
                    MessageBox.Show(My.Resources.ErrorNoUsersSelected, My.Resources.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                Else
                    m_MsgInst_Action.AllUsers = False
                    m_MsgInst_Action.UseGroups = False
                End If
            End If
        End If

        m_MsgInst_Action.UserList = GetUserString()
        m_MsgInst_Action.Message = txtMessage.Text

        ' The dialog returns OK only on this path; the early exits above leave the dialog open.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    ''' <summary>
    ''' Closing a modal form this way returns Cancel, and the action stays as it was.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Joins the checked items with commas and drops the leading comma: "ann" and "bob" give
    ''' ",ann,bob", which becomes "ann,bob". With nothing checked, the result is an empty string.
    ''' </summary>
    Private Function GetUserString() As String
        Dim tempString As String = String.Empty
        For Each Item As String In clstUsers.CheckedItems
            tempString = tempString + "," + Item.Trim
        Next
        If tempString.Length > 0 Then
            tempString = tempString.Substring(1)
        End If
        Return tempString
    End Function

End Class
