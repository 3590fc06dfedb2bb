' Shows one server's health on a form: on load it fills the name, address and port from the server
' item, then queries the server and overwrites those fields and the camera grid with the reply.
' Refresh repeats the query; OK and Cancel both only close.
Imports Elvivex.UI
Imports Elvivex.LIB

Public Class ServerStatusUI
    Private m_lsi As LocalServerItem
    Private m_sStatus As HealthMonitorStatus

    Public Sub New(ByRef lsi As LocalServerItem)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_lsi = lsi
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Public Sub LoadStatus()
        m_sStatus = CommandChannelCommands.GetServerStatus(m_lsi)
        ' The grid is cleared before the Nothing check, so a missing reply leaves it empty while
        ' the text fields keep their earlier values.
        dgCameras.Rows.Clear()
        If m_sStatus IsNot Nothing Then
            txtServerName.Text = m_lsi.Name
            txtVersion.Text = m_sStatus.Version
            txtIPAddress.Text = m_sStatus.IPAddress
            txtPort.Text = m_sStatus.Port
            ' Shows cameras in use: 16 maximum and 10 available gives 6.
            txtTotal.Text = m_sStatus.MaxCameras - m_sStatus.AvialableCameras
            txtAvailable.Text = m_sStatus.AvialableCameras
            txtSerialNumber.Text = m_sStatus.SerialNumber
            Dim a As String()
            For Each c As HealthCamera In m_sStatus.Cameras
                ' The last column repeats the server-wide disk space on every camera row.
                a = New String() {c.CameraName, c.LastWrite.ToLongTimeString, c.LastRecievedTime.ToLongTimeString, m_sStatus.DiskSpace}
                dgCameras.Rows.Add(a)
            Next
        End If
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Me.LoadStatus()
    End Sub

    Private Sub ServerStatusUI_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Icon = My.Resources.OEMManagement.viewer
        txtServerName.Text = m_lsi.Name
        txtIPAddress.Text = m_lsi.IPAddress
        txtPort.Text = m_lsi.Port
        Me.LoadStatus()
    End Sub
End Class
