Imports Elvivex.UI

''' <summary>
''' Edits the address and port of a server that is not connected. OK needs an address.
''' </summary>
Public Class AddServer
    Inherits System.Windows.Forms.Form

    Private txtAddress As New TextBox
    Private numPort As New NumericUpDown With {.Minimum = 1, .Maximum = 65535}
    Private WithEvents btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
    Private btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Public Sub New(ByVal lsi As LocalServerItem)
        Text = lsi.Name
        Icon = My.Resources.OEMManagement.viewer()
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New Size(300, 110)
        Controls.Add(New Label With {.Text = "IP address", .Location = New Point(12, 15), .AutoSize = True})
        Controls.Add(New Label With {.Text = "Port", .Location = New Point(12, 45), .AutoSize = True})
        txtAddress.SetBounds(100, 12, 188, 21)
        numPort.SetBounds(100, 42, 80, 21)
        btnOK.Location = New Point(132, 75)
        btnCancel.Location = New Point(213, 75)
        Controls.AddRange(New Control() {txtAddress, numPort, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
        txtAddress.Text = lsi.IPAddress
        numPort.Value = Math.Min(numPort.Maximum, Math.Max(numPort.Minimum, lsi.Port))
    End Sub

    Public ReadOnly Property IPAddress() As String
        Get
            Return txtAddress.Text.Trim
        End Get
    End Property

    Public ReadOnly Property Port() As Integer
        Get
            Return CInt(numPort.Value)
        End Get
    End Property

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        If IPAddress.Length = 0 Then DialogResult = DialogResult.None
    End Sub
End Class
