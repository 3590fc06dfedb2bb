' Lets the user enter either one IPv4 address or a start/stop range, enabling only the group of
' octet boxes that matches the selected radio button. On load it sets the allow choice to its
' first entry and prefills every octet box from the host's first IPv4 address. Choosing the third
' allow entry shows the list button.
Imports System.Net

Public Class AddAllowBlock
    Private Sub rdoIPRange_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoIPRange.CheckedChanged
        SetEnabling(False)
    End Sub
    Private Sub rdoIPAddress_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoIPAddress.CheckedChanged
        SetEnabling(True)
    End Sub
    ''' <summary>
    ''' True enables the four single-address boxes and disables the eight range boxes; False does
    ''' the reverse, so only one group is editable.
    ''' </summary>
    Private Sub SetEnabling(ByVal bIn As Boolean)
        txtIP1.Enabled = bIn
        txtIP2.Enabled = bIn
        txtIP3.Enabled = bIn
        txtIP4.Enabled = bIn
        txtIPRange1.Enabled = Not (bIn)
        txtIPRange2.Enabled = Not (bIn)
        txtIPRange3.Enabled = Not (bIn)
        txtIPRange4.Enabled = Not (bIn)
        txtIPStop1.Enabled = Not (bIn)
        txtIPStop2.Enabled = Not (bIn)
        txtIPStop3.Enabled = Not (bIn)
        txtIPStop4.Enabled = Not (bIn)
    End Sub
    Private Sub SetDefault()
        cboAllow.SelectedIndex = 0
        Dim strips As String = Elvivex.LIB.VI.GetFirstIPv4(Dns.GetHostAddresses(Dns.GetHostName)).ToString
        Dim sHosts() As String = strips.Split("."c)
        If sHosts.Length = 4 Then
            txtIP1.Text = sHosts(0)
            txtIPRange1.Text = sHosts(0)
            txtIPStop1.Text = sHosts(0)
            txtIP2.Text = sHosts(1)
            txtIPRange2.Text = sHosts(1)
            txtIPStop2.Text = sHosts(1)
            txtIP3.Text = sHosts(2)
            txtIPRange3.Text = sHosts(2)
            txtIPStop3.Text = sHosts(2)
            txtIP4.Text = sHosts(3)
        End If
        txtIPRange4.Text = "0"
        txtIPStop4.Text = "255"
    End Sub

    Private Sub AddAllowBlock_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Icon = My.Resources.OEMManagement.viewer
        SetDefault()
    End Sub

    Private Sub cboAllow_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAllow.SelectedIndexChanged
        ' Index 2 is the third entry; any other index, including -1 for no selection, hides the
        ' button.
        If cboAllow.SelectedIndex = 2 Then
            btnList.Visible = True
        Else
            btnList.Visible = False
        End If
    End Sub
End Class
