' Keeps the monitor-station user list in a grid, backed by the shared user collection in
' MonitorStation.m_mOptions. Adding and editing both go through the NewMonitorUser dialog. An add
' builds a new MonitorUser and reloads the whole grid, while an edit changes the matching stored
' user by its old name and updates the selected row in place. Groups appear as one comma-and-space
' joined string, which the dialog later splits on commas and trims. OK calls AutoUpdate on the
' options before closing, but edits made through the dialog have already changed the stored user
' objects.
Option Explicit On

Public Class MonitorUsers

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim frmNewUser As New NewMonitorUser()
        ' Only an OK result adds a user; the dialog sets Ignore when a new user is given the name
        ' "Administrator", so that case adds nothing.
        If frmNewUser.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim newuser As MonitorUser = New MonitorUser
            newuser.Name = frmNewUser.txtUser.Text
            newuser.Password = frmNewUser.txtPassword.Text
            newuser.IsAdmin = frmNewUser.chkAdmin.Checked
            newuser.Groups = frmNewUser.GetGroups()
            newuser.IsAllServers = frmNewUser.chkAllServers.Checked
            '
            MonitorStation.m_mOptions.AddUser(newuser)
            '
            Me.LoadUsers()
        End If
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Save()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Only reached from OK; Cancel closes without calling AutoUpdate.
    ''' </summary>
    Private Sub Save()
        MonitorStation.m_mOptions.AutoUpdate()
    End Sub

    ''' <summary>
    ''' Rebuilds every row from the options; rowArr fills cells by position, so its order must match
    ''' the grid's column order.
    ''' </summary>
    Private Sub LoadUsers()
        Dim rowArr() As String
        Dim itemCount As Integer = 0
        Dim groups As String = String.Empty
        itemCount = 0
        dgUsers.Rows.Clear()
        '
        Dim arrUsers As ArrayList = MonitorStation.m_mOptions.Users
        For Each user As MonitorUser In arrUsers
            groups = String.Empty
            itemCount = 0
            ' Joins names with ", ": groups {"A","B","C"} give "A, B, C", and an empty list gives
            ' "".
            For Each group As String In user.Groups
                If itemCount > 0 Then
                    groups = groups & ", "
                End If
                groups = groups & group
                itemCount = itemCount + 1
            Next
            ' Putting the Boolean fields into a String array stores them as "True"/"False" text,
            ' which btnProperties_Click turns back with CBool.
            rowArr = New String() {user.Name, groups, user.IsAdmin, user.Password, user.IsAllServers}
            dgUsers.Rows.Add(rowArr)
        Next


    End Sub
    Private Sub MonitorUsers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = My.Resources.OEMManagement.MonitorStation & " " & My.Resources.Resources.Users
        Me.Icon = My.Resources.OEMManagement.viewer()
        Me.LoadUsers()
        ' The buttons are enabled here only when a row is selected after loading; otherwise they
        ' keep their designer state.
        If dgUsers.SelectedRows.Count >= 1 Then
            btnDelete.Enabled = True
            btnProperties.Enabled = True
        End If
    End Sub
    Private Sub btnProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProperties.Click
        Dim frmNewUser As New NewMonitorUser
        Dim rowUser As DataGridViewRow
        Dim i As Integer = 0
        Dim group As String = String.Empty
        '
        If dgUsers.SelectedRows.Count > 0 Then

            Try
                rowUser = dgUsers.SelectedRows.Item(0)
                ' The dialog is filled from the row's cells rather than the stored object, so the
                ' grid must match the options for the edit to show current values.
                frmNewUser.SetToProperties(rowUser.Cells("clmUser").Value.ToString(), rowUser.Cells("clmPassword").Value.ToString(), CBool(rowUser.Cells("clmAdmin").Value), CBool(rowUser.Cells("clmAllServers").Value), CStr(rowUser.Cells("clmGroups").Value))
                If frmNewUser.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' The old name is read before the cells are overwritten, because it is the
                    ' only key for finding the stored user; only the first match is changed.
                    Dim oldName As String = rowUser.Cells("clmUser").Value.ToString()
                    For Each storedUser As MonitorUser In MonitorStation.m_mOptions.Users
                        If storedUser.Name = oldName Then
                            storedUser.Name = frmNewUser.txtUser.Text
                            storedUser.Password = frmNewUser.txtPassword.Text
                            storedUser.IsAdmin = frmNewUser.chkAdmin.Checked
                            storedUser.Groups = frmNewUser.GetGroups()
                            storedUser.IsAllServers = frmNewUser.chkAllServers.Checked
                            Exit For
                        End If
                    Next
                    rowUser.Cells("clmUser").Value = frmNewUser.txtUser.Text
                    rowUser.Cells("clmPassword").Value = frmNewUser.txtPassword.Text
                    rowUser.Cells("clmAdmin").Value = frmNewUser.chkAdmin.Checked
                    rowUser.Cells("clmAllServers").Value = frmNewUser.chkAllServers.Checked
                    '
                    For Each userGroup As String In frmNewUser.GetGroups()
                        If i > 0 Then
                            group = group & ", "
                        End If
                        group = group & userGroup
                        i = i + 1
                    Next
                    '
                    rowUser.Cells("clmGroups").Value = group
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        ' Resets the buttons when nothing is selected so they reflect the grid again.
        If dgUsers.SelectedRows.Count <= 0 Then
            btnDelete.Enabled = False
            btnProperties.Enabled = False
            Exit Sub
        End If
        Dim rowUser As DataGridViewRow = dgUsers.SelectedRows.Item(0)
        ' The "Administrator" row can never be removed from this form.
        If rowUser.Cells("clmUser").Value = "Administrator" Then
            MessageBox.Show(My.Resources.Resources.ErrorAdministratorCreate, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' Removes the user from the options by name first, then drops the same selected row from
        ' the grid.
        MonitorStation.m_mOptions.DeleteUser(rowUser.Cells("clmUser").Value.ToString)
        dgUsers.Rows.Remove(dgUsers.SelectedRows.Item(0))
    End Sub
End Class
