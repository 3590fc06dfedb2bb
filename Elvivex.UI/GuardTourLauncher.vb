' A dialog for picking a server and launching one of its guard tours. On load, the combo box is
' filled with the servers from the passed list and the first one is selected, which raises the
' selection handler. That handler finds the matching LocalServerItem, stores it in m_lsi, and
' binds the grid to that server's guard-tour tasks. The run button or a grid double-click turns
' the selected task into a running ClientTaskQueue entry and opens GuardTourForm with it.
Imports Elvivex.LIB

Public Class GuardTourLauncher
    Private m_aryLsi As ArrayList
    Private m_lsi As LocalServerItem

    Public Sub New(ByVal aryLsi As ArrayList)
        InitializeComponent()
        m_aryLsi = aryLsi 
    End Sub

    Private Sub GuardTourLauncher_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cboServers.DisplayMember = "ServerName"
        cboServers.ValueMember = "ServerID" 
        Me.Icon = My.Resources.OEMManagement.viewer()
        Dim lsi As LocalServerItem
        For Each lsi In m_aryLsi
            ' Entries whose Server is Nothing are skipped, so those items can never be chosen.
            If lsi.Server IsNot Nothing Then cboServers.Items.Add(lsi.Server)
        Next
        ' Changing SelectedIndex from -1 to 0 raises SelectedIndexChanged, which fills the grid;
        ' with no servers the grid stays unbound.
        If cboServers.Items.Count > 0 Then cboServers.SelectedIndex = 0

    End Sub

    Private Sub cboServers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboServers.SelectedIndexChanged
        Dim intServerId As Integer
     
        intServerId = CType(cboServers.SelectedItem, Server).ServerID
        m_lsi = LocalServerItem.GetLsiFromID(m_aryLsi, intServerId)

        Dim ary As New List(Of ClientTask)
        For Each ct As ClientTask In m_lsi.ClientTasks
            If ct.TaskType = ClientTask.ClientTaskTypes.GuardTour Then
                ary.Add(ct)
            End If
        Next

        ' Binding creates one column for each public property, so the loop below hides every
        ' column except Name.
        Me.gridGuardTours.DataSource = ary

        Dim c As DataGridViewColumn
        For Each c In gridGuardTours.Columns
            c.Visible = True
            Select Case c.Name
                Case "Name"
                    c.HeaderText = "Tour Name"
                Case Else
                    c.Visible = False 
            End Select
        Next
    End Sub

    Private Sub btnRunTours_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRunTours.Click
        If RunTour() Then Me.Close()
    End Sub

    Private Sub gridGuardTours_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridGuardTours.DoubleClick
        If RunTour() Then Me.Close()

    End Sub

    Private Function RunTour() As Boolean
        Dim ct As ClientTask
        If gridGuardTours.SelectedRows.Count > 0 Then
            ' Only the first selected row is used.
            ct = gridGuardTours.SelectedRows(0).DataBoundItem
        Else
            MessageBox.Show("Please select a Guard Tour.", "Guard Tour Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        Dim task As New ClientTaskQueue
        task.ClientTaskID = ct.ClientTaskID
        task.DueDate = Now
        task.Name = ct.Name
        task.ServerID = ct.ServerID
        task.Status = ClientTaskQueue.QueueStatus.Running

        task.TaskType = ct.TaskType
        task.UserInputRequired = ct.intParameter3
        task.UserName = m_lsi.UserName

        Dim ids As New List(Of Integer)
        ' strParameter1 holds comma-separated camera IDs, and empty or non-numeric entries are
        ' dropped. For example, "3,,x,7" yields {3, 7}.
        For Each s As String In ct.strParameter1.Split(",")
            If s.Length = 0 Then Continue For
            If IsNumeric(s) Then ids.Add(CInt(s))
        Next
        task.Cameras = ids
        ' A tour with no usable camera IDs returns False, so the dialog stays open.
        If task.Cameras.Count = 0 Then
            MessageBox.Show("The '" & ct.Name & "' Guard Tour has no cameras.", "Guard Tour Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        Dim f As New GuardTourForm(m_lsi, task)

        f.Show()

        Return True
    End Function
End Class
