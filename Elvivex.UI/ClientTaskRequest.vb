' Shows the queued client tasks of one local server item and lets the user launch, snooze or
' dismiss them. The constructor stores the item, and on load the grid is bound to its
' ClientTasksQueue and the snooze choices are filled. Each action works on the selected rows,
' sends changes through CommandChannelCommands, and then rebinds the grid. The form closes itself
' as soon as the grid has no rows left.
Option Explicit On
Option Strict On
Imports Elvivex.LIB
Public Class ClientTaskRequest

    ''' <summary>
    ''' Set by the constructor; its ClientTasksQueue feeds the grid, and it goes with every command
    ''' channel call and to GuardTourForm.
    ''' </summary>
    Private m_lsi As LocalServerItem

#Region "Form Load"
    Public Sub New(lsi As LocalServerItem)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_lsi = lsi
    End Sub

    Private Sub ClientTaskRequest_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.OEMManagement.viewer
        RefreshGrid()
        LoadSnoozeIntervals()
    End Sub
#End Region

#Region "Refresh"
    ''' <summary>
    ''' Rebinding to the queue picks up changes made elsewhere. Only the TaskType, Name and DueIn
    ''' columns stay visible, in that order, and every other bound column is hidden.
    ''' </summary>
    Public Sub RefreshGrid()
        gridTasks.DataSource = m_lsi.ClientTasksQueue

        For Each c As DataGridViewColumn In gridTasks.Columns
            c.Visible = True
            Select Case c.Name
                Case "TaskType"
                    c.HeaderText = "Task Type"
                    c.DisplayIndex = 0
                    c.Width = 90
                Case "Name"
                    c.HeaderText = "Task Name"
                    c.DisplayIndex = 1
                    c.Width = 90
                Case "DueIn"
                    c.HeaderText = "Due In"
                    c.DisplayIndex = 2
                    ' DueIn fills the width left after the two 90-pixel columns and a 20-pixel
                    ' margin, e.g. a 400-pixel grid gives 400 - 180 - 20 = 200.
                    c.Width = gridTasks.Width - (90 + 90) - 20
                Case Else
                    c.Visible = False
            End Select
        Next
    End Sub
#End Region

#Region "Action - Launch"
    Private Sub btnBegin_Click(sender As System.Object, e As System.EventArgs) Handles btnBegin.Click
        LaunchTask()
    End Sub

    Private Sub gridTasks_DoubleClick(sender As Object, e As System.EventArgs) Handles gridTasks.DoubleClick
        LaunchTask()
    End Sub

    Private Sub LaunchTask()
        ' Only the first selected row is launched, even when several rows are selected.
        If gridTasks.SelectedRows.Count = 0 Then Exit Sub
        Dim ctq As ClientTaskQueue = CType(gridTasks.SelectedRows(0).DataBoundItem, ClientTaskQueue)
        Dim gtf As New UI.GuardTourForm(m_lsi, ctq)
        ' ShowDialog blocks until the tour form closes, so the refresh that follows sees whatever
        ' that form changed.
        gtf.ShowDialog()
        RefreshGrid()
        If gridTasks.Rows.Count = 0 Then
            Me.Close()
        End If
    End Sub
#End Region

#Region "Action - SnoozeInterval"
    Private Sub btnSnooze_Click(sender As System.Object, e As System.EventArgs) Handles btnSnooze.Click
        Dim ctq As ClientTaskQueue
        'Snooze Selected Items
        If cboSnoozeInterval.SelectedItem Is Nothing Then Exit Sub
        ' The interval is in minutes, since it is passed to AddMinutes below.
        Dim t As Integer = CType(cboSnoozeInterval.SelectedItem, SnoozeCombo).SnoozeInterval
        For Each r As DataGridViewRow In gridTasks.SelectedRows
            ctq = CType(r.DataBoundItem, ClientTaskQueue)
            ' Every selected task gets the same new due time measured from now, e.g. "15 minutes"
            ' at 10:00 gives 10:15, and its status goes back to Pending before the update is sent.
            ctq.DueDate = Now.AddMinutes(t)
            ctq.Status = ClientTaskQueue.QueueStatus.Pending
            CommandChannelCommands.UpdateClientTasksQueue(ctq, m_lsi)
        Next
        RefreshGrid()
        If gridTasks.Rows.Count = 0 Then
            Me.Close()
        End If
    End Sub

    Private Sub btnDismiss_Click(sender As System.Object, e As System.EventArgs) Handles btnDismiss.Click
        ' Each selected row's QueueID is deleted with its own command channel call.
        If gridTasks.SelectedRows.Count = 0 Then Exit Sub
        Dim ctq As ClientTaskQueue
        'Dismiss Selected Items
        For Each r As DataGridViewRow In gridTasks.SelectedRows
            ctq = CType(r.DataBoundItem, ClientTaskQueue)
            CommandChannelCommands.DeleteClientTasksQueue(ctq.QueueID, m_lsi)
        Next
        RefreshGrid()
        If gridTasks.Rows.Count = 0 Then
            Me.Close()
        End If
    End Sub

    Private Sub LoadSnoozeIntervals()
        cboSnoozeInterval.Items.Clear()
        Dim sc As New SnoozeCombo
        sc.SnoozeInterval = 5
        sc.Description = "5 minutes"
        cboSnoozeInterval.Items.Add(sc)

        sc = New SnoozeCombo
        sc.SnoozeInterval = 10
        sc.Description = "10 minutes"
        cboSnoozeInterval.Items.Add(sc)

        sc = New SnoozeCombo
        sc.SnoozeInterval = 15
        sc.Description = "15 minutes"
        cboSnoozeInterval.Items.Add(sc)

        sc = New SnoozeCombo
        sc.SnoozeInterval = 30
        sc.Description = "30 minutes"
        cboSnoozeInterval.Items.Add(sc)

        sc = New SnoozeCombo
        sc.SnoozeInterval = 60
        sc.Description = "1 hour"
        cboSnoozeInterval.Items.Add(sc)

        sc = New SnoozeCombo
        sc.SnoozeInterval = 120
        sc.Description = "2 hours"
        cboSnoozeInterval.Items.Add(sc)

        ' Six items were just added, so the check passes here and "5 minutes" becomes the default
        ' choice.
        If cboSnoozeInterval.Items.Count > 0 Then
            cboSnoozeInterval.SelectedIndex = 0
        End If
    End Sub
#End Region

    'Combo Box Items
    Private Class SnoozeCombo
        Public SnoozeInterval As Integer
        Public Description As String
        ''' <summary>
        ''' The combo box shows this text, while SnoozeInterval carries the minutes read by
        ''' btnSnooze_Click.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Description
        End Function
        Public Sub New()
        End Sub
    End Class

End Class
