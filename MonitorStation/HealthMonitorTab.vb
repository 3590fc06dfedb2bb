Imports Elvivex.LIB

Namespace Global.Elvivex.UI
    ''' <summary>
    ''' The server's health as it reports it: load, memory, disk and cameras. Nothing here is
    ''' edited; Refresh asks the server again.
    ''' </summary>
    Public Class HealthMonitorTab
        Inherits Global.MonitorStation.SetupTabForm

        Private lblVersion As Label = AddField("Version", New Label With {.AutoSize = True})
        Private lblSerial As Label = AddField("Serial number", New Label With {.AutoSize = True})
        Private lblCpu As Label = AddField("CPU usage (%)", New Label With {.AutoSize = True})
        Private lblMemory As Label = AddField("Memory usage", New Label With {.AutoSize = True})
        Private lblDisk As Label = AddField("Disk space", New Label With {.AutoSize = True})
        Private lblCameras As Label = AddField("Cameras", New Label With {.AutoSize = True})
        Private WithEvents btnRefresh As Button = AddField(Nothing, New Button With {.Text = "Refresh", .AutoSize = True})

        Public Overrides Function GetName() As String
            Return "Health"
        End Function

        Protected Overrides Sub ShowServer()
            Dim hlt As HealthMonitorStatus = m_lsi.HealthStatus
            If hlt Is Nothing Then hlt = CommandChannelCommands.GetServerStatus(m_lsi)
            If hlt Is Nothing Then
                lblVersion.Text = Global.MonitorStation.My.Resources.ErrorServerNotConnected
                Return
            End If
            lblVersion.Text = hlt.Version
            lblSerial.Text = hlt.SerialNumber
            lblCpu.Text = CStr(hlt.CPUUsage)
            lblMemory.Text = hlt.MemoryUsage & " / " & hlt.GetTotalMemoryInMB & " MB"
            lblDisk.Text = CStr(hlt.DiskSpace)
            lblCameras.Text = hlt.Cameras.Count & " / " & hlt.MaxCameras
        End Sub

        Public Overrides Function SaveServerInfo() As Boolean
            Return True
        End Function

        Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRefresh.Click
            m_lsi.HealthStatus = CommandChannelCommands.GetServerStatus(m_lsi)
            ShowServer()
        End Sub
    End Class
End Namespace
