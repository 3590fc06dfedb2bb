' Asks for a new connection profile name and reports the outcome through DialogResult, so a caller
' that sees OK knows txtProfile holds at least one character.
Imports Elvivex.UI.My.Resources
Public Class ConnectionProfileAddNew

    Private Sub ConnectionProfileAddNew_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = OEMManagement.viewer()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Only the length is checked, so a name of a single space passes, while an empty box shows
        ' an error and keeps the dialog open.
        If txtProfile.Text.Length < 1 Then
            MessageBox.Show(ErrorProfileNameBlank, OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Setting DialogResult before Close lets a caller using ShowDialog tell Cancel apart from
        ' OK.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
