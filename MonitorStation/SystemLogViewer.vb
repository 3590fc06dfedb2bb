Imports Elvivex.LIB

Namespace Global.Elvivex.UI
    ''' <summary>
    ''' The system log of one server at a time, as the server returns it. The user picks the server
    ''' and may clear its log.
    ''' </summary>
    Public Class SystemLogViewer
        Inherits System.Windows.Forms.Form

        Private m_aryLsi As ArrayList
        Private WithEvents cboServers As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 240}
        Private WithEvents btnRefresh As New Button With {.Text = "Refresh", .AutoSize = True}
        Private WithEvents btnClear As New Button With {.Text = "Clear", .AutoSize = True}
        Private WithEvents dgvLog As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells}

        Public Sub New(ByVal aryLsi As ArrayList)
            m_aryLsi = aryLsi
            Text = Global.MonitorStation.My.Resources.SystemEvents
            Size = New Size(800, 500)
            Dim pnlTop As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 32}
            pnlTop.Controls.AddRange(New Control() {cboServers, btnRefresh, btnClear})
            Controls.Add(dgvLog)
            Controls.Add(pnlTop)
            cboServers.DisplayMember = "Name"
            For Each lsi As LocalServerItem In m_aryLsi
                cboServers.Items.Add(lsi)
            Next
        End Sub

        ''' <summary>Without a server chosen by the caller, the first one's log is shown.</summary>
        Private Sub SystemLogViewer_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
            If cboServers.SelectedIndex < 0 AndAlso cboServers.Items.Count > 0 Then cboServers.SelectedIndex = 0
        End Sub

        ''' <summary>Shows the log of the given server.</summary>
        Public Sub InitializeServer(ByVal lsi As LocalServerItem)
            If cboServers.Items.Contains(lsi) Then
                cboServers.SelectedItem = lsi
            Else
                LoadLog(lsi)
            End If
        End Sub

        Private Sub LoadLog(ByVal lsi As LocalServerItem)
            dgvLog.DataSource = Nothing
            If lsi Is Nothing OrElse lsi.Server Is Nothing Then
                MessageBox.Show(Global.MonitorStation.My.Resources.ErrorServerNotConnected, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
            Cursor = Cursors.WaitCursor
            Dim ds As DataSet = CommandChannelCommands.GetSystemLog(lsi)
            Cursor = Cursors.Default
            If ds IsNot Nothing AndAlso ds.Tables.Count > 0 Then dgvLog.DataSource = ds.Tables(0)
        End Sub

        ''' <summary>The columns are made from the data once the grid is shown, however the window is opened.</summary>
        Private Sub dgvLog_DataBindingComplete(ByVal sender As Object, ByVal e As DataGridViewBindingCompleteEventArgs) Handles dgvLog.DataBindingComplete
            If dgvLog.Columns.Contains("LogTime") Then dgvLog.Columns("LogTime").HeaderText = "Time"
            dgvLog.AutoResizeColumns()
        End Sub

        Private Sub cboServers_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboServers.SelectedIndexChanged
            LoadLog(CType(cboServers.SelectedItem, LocalServerItem))
        End Sub

        Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRefresh.Click
            LoadLog(CType(cboServers.SelectedItem, LocalServerItem))
        End Sub

        Private Sub btnClear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClear.Click
            Dim lsi As LocalServerItem = CType(cboServers.SelectedItem, LocalServerItem)
            If lsi Is Nothing OrElse lsi.Server Is Nothing Then Return
            CommandChannelCommands.ClearSystemLog(lsi)
            LoadLog(lsi)
        End Sub
    End Class
End Namespace
