Imports Elvivex.LIB
Imports Elvivex.UI

''' <summary>
''' Asks a recording server to repair one of a camera's recorded files: the user picks the
''' server and the camera and names the file.
''' </summary>
Public Class FileFixerWizard
    Inherits System.Windows.Forms.Form

    Private WithEvents cboServers As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Private cboCameras As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Private txtFile As New TextBox
    Private WithEvents btnFix As New Button With {.Text = "Fix", .AutoSize = True}

    Public Sub New()
        Text = "Media fixer"
        Icon = My.Resources.OEMManagement.viewer()
        ClientSize = New Size(420, 150)
        FormBorderStyle = FormBorderStyle.FixedDialog
        Dim tbl As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .Padding = New Padding(8)}
        tbl.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100))
        tbl.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        For Each item As Object() In New Object()() {New Object() {My.Resources.Server, cboServers}, New Object() {My.Resources.Camera, cboCameras}, New Object() {My.Resources.File, txtFile}}
            tbl.Controls.Add(New Label With {.Text = CStr(item(0)), .AutoSize = True, .Anchor = AnchorStyles.Left})
            CType(item(1), Control).Anchor = AnchorStyles.Left Or AnchorStyles.Right
            tbl.Controls.Add(CType(item(1), Control))
        Next
        tbl.Controls.Add(New Label)
        tbl.Controls.Add(btnFix)
        Controls.Add(tbl)
        cboServers.DisplayMember = "Name"
        cboCameras.DisplayMember = "CameraName"
        For Each lsiStored As LocalServerItem In LocalServerItem.GetLocalServerItems()
            Dim lsi As LocalServerItem = MonitorStation.GetActiveLsi(lsiStored.IPAddress, lsiStored.Port, lsiStored.UserName)
            If lsi IsNot Nothing AndAlso lsi.Server IsNot Nothing Then cboServers.Items.Add(lsi)
        Next
    End Sub

    Private Sub cboServers_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboServers.SelectedIndexChanged
        cboCameras.Items.Clear()
        For Each cam As Camera In CType(cboServers.SelectedItem, LocalServerItem).Server.Cameras
            cboCameras.Items.Add(cam)
        Next
    End Sub

    ''' <summary>The server is only asked to repair the file; its answer comes later.</summary>
    Private Sub btnFix_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFix.Click
        If cboCameras.SelectedItem Is Nothing OrElse txtFile.Text.Trim.Length = 0 Then Return
        Dim fo As New FixOptions
        fo.CameraID = CType(cboCameras.SelectedItem, Camera).CameraID
        fo.FileName = txtFile.Text.Trim
        CommandChannelCommands.FixMediaFile(fo, CType(cboServers.SelectedItem, LocalServerItem))
        MessageBox.Show(My.Resources.FileFixRequested & fo.FileName, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
End Class
