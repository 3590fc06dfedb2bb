Imports Elvivex.LIB

Namespace Global.Elvivex.UI
    ''' <summary>
    ''' How loaded each server is: its cameras against the most it may run, its processor and
    ''' memory use, as each reports them.
    ''' </summary>
    Public Class LoadBalancing
        Inherits System.Windows.Forms.Form

        Private m_aryLsi As ArrayList
        Private lvServers As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True}
        Private WithEvents btnRefresh As New Button With {.Text = "Refresh", .Dock = DockStyle.Bottom}

        Public Sub New()
            Text = "Load balancing"
            Size = New Size(640, 360)
            For Each strColumn As String In New String() {"Server", "Cameras", "Maximum cameras", "Load (%)", "CPU usage (%)", "Memory usage"}
                lvServers.Columns.Add(strColumn, 100)
            Next
            Controls.Add(lvServers)
            Controls.Add(btnRefresh)
        End Sub

        Public Sub SetLsiArray(ByVal aryLsi As ArrayList)
            m_aryLsi = aryLsi
            FillList()
        End Sub

        ''' <summary>A server that does not answer is listed as not connected.</summary>
        Private Sub FillList()
            lvServers.Items.Clear()
            If m_aryLsi Is Nothing Then Return
            For Each lsi As LocalServerItem In m_aryLsi
                Dim hlt As HealthMonitorStatus = CommandChannelCommands.GetServerStatus(lsi)
                If hlt Is Nothing Then
                    lvServers.Items.Add(New ListViewItem(New String() {lsi.Name, Global.MonitorStation.My.Resources.ServerDisconnected}))
                Else
                    Dim strLoad As String = If(hlt.MaxCameras > 0, CStr(hlt.Cameras.Count * 100 \ hlt.MaxCameras), "")
                    lvServers.Items.Add(New ListViewItem(New String() {lsi.Name, CStr(hlt.Cameras.Count), CStr(hlt.MaxCameras), strLoad, CStr(hlt.CPUUsage), hlt.MemoryUsage & " / " & hlt.GetTotalMemoryInMB & " MB"}))
                End If
            Next
            ' Each column fits its header and its values.
            lvServers.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
        End Sub

        Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRefresh.Click
            FillList()
        End Sub
    End Class
End Namespace
