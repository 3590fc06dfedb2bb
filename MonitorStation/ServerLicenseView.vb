''' <summary>
''' Fills a license grid with one row per server in the list passed to the constructor when the form
''' loads. Connected servers are asked for their health status. A server that is not connected, or
''' that returns no status, gets a row with its name followed by "Unknown" values.
''' </summary>
Public Class ServerLicenseView

    Private m_aryLsi As ArrayList

    Private Sub ServerLicenseView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Icon = My.Resources.OEMManagement.viewer()

        For Each nextItem As Elvivex.UI.LocalServerItem In m_aryLsi
            Dim hms As Elvivex.LIB.HealthMonitorStatus

            If nextItem.Status = Elvivex.UI.LocalServerItem.ConnectionStatus.Connected Then
                hms = Elvivex.UI.CommandChannelCommands.GetServerStatus(nextItem)
            Else
                hms = Nothing
            End If

            Dim str() As String
            If hms Is Nothing Then
                str = New String() {nextItem.Name, "Unknown", "Unknown", "Unknown"}
            Else
                ' The used count is derived from the other two: MaxCameras 16 with
                ' AvialableCameras 10 gives 6 in use.
                str = New String() {nextItem.Server.ServerName, hms.MaxCameras.ToString, (hms.MaxCameras - hms.AvialableCameras).ToString, hms.AvialableCameras.ToString, hms.SerialNumber}
            End If
            dgLicense.Rows.Add(str)
        Next
    End Sub

    Public Sub New(ByRef aryLsi As ArrayList)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        m_aryLsi = aryLsi
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub
End Class
