Imports Elvivex.LIB

''' <summary>
''' Edits a motion zone's name and the share of its area (percent) that must move to count as
''' motion. A name another zone of the camera has (BadNames) is refused.
''' </summary>
Public Class MotionZoneProperties
    Inherits Form

    Private ReadOnly m_Zone As MotionZone
    Private ReadOnly txtName As New TextBox With {.Location = New Point(100, 10), .Width = 180}
    Private ReadOnly numPercent As New NumericUpDown With {.Location = New Point(100, 40), .Minimum = 0, .Maximum = 100}
    Private WithEvents btnOK As New Button With {.Text = "OK", .Location = New Point(110, 76)}
    Private ReadOnly btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(200, 76)}

    ''' <summary>Names of the camera's other zones.</summary>
    Public Property BadNames As New List(Of String)

    Public Sub New(ByVal mz As MotionZone)
        m_Zone = mz
        Text = My.Resources.MotionZone_Zone
        FormBorderStyle = FormBorderStyle.FixedDialog
        ClientSize = New Size(290, 110)
        Controls.Add(New Label With {.Text = "Name:", .Location = New Point(10, 13), .AutoSize = True})
        Controls.Add(New Label With {.Text = "Motion %:", .Location = New Point(10, 43), .AutoSize = True})
        Controls.AddRange(New Control() {txtName, numPercent, btnOK, btnCancel})
        CancelButton = btnCancel
        txtName.Text = mz.Name
        numPercent.Value = Math.Max(0, Math.Min(100, mz.PercentValue))
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Dim strName As String = txtName.Text.Trim()
        If strName.Length = 0 OrElse BadNames.Contains(strName) Then
            MessageBox.Show(My.Resources.ErrorMotionZoneUniqueName, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        m_Zone.Name = strName
        m_Zone.PercentValue = CInt(numPercent.Value)
        DialogResult = DialogResult.OK
    End Sub
End Class
