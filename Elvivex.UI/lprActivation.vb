' Gathers an LPR activation key typed across four text boxes, and focus moves on to the next box
' as each one reaches four characters. Test and save both join the boxes in order and upper-case
' the result, so the key is tested and stored in the same form. SaveActivation is public and
' returns nothing; it encrypts the key and writes it to the RegLPRRegistration configuration
' value.
Imports Elvivex.LIB
Imports Elvivex.LIB.VIConfig

Public Class LPRActivation

    Private Sub LPRActivation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The serial number is only displayed; neither the test nor the save uses it.
        txtSerialNumber.Text = VIRegShare.GetSerialNumber
        Try
            If OEMControl.IsOEM() Then
                lblTechSupport.Text = "Call Technical support for access codes."
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub txtKey1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtKey1.TextChanged
        If txtKey1.Text.Length = 4 Then
            txtKey2.Focus()
        End If
    End Sub
    Private Sub txtKey2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtKey2.TextChanged
        If txtKey2.Text.Length = 4 Then
            txtKey3.Focus()
        End If
    End Sub

    Private Sub txtKey3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtKey3.TextChanged
        If txtKey3.Text.Length = 4 Then
            txtKey4.Focus()
        End If
    End Sub

    Private Sub txtKey4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtKey4.TextChanged
        If txtKey4.Text.Length = 4 Then
            btnTest.Focus()
        End If
    End Sub

    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click
        Dim ActKey As String = txtKey1.Text + txtKey2.Text + txtKey3.Text + txtKey4.Text
        Dim nLPRcount As Integer
        ' TestLPRCount gives the camera count the key allows, and any value of zero or below is
        ' reported as invalid; for example, a result of 4 shows a valid key for 4 cameras.
        nLPRcount = VIPlugin.PluginControlManager.TestLPRCount(ActKey.ToUpper)
        If nLPRcount > 0 Then
            MessageBox.Show("This is a Valid Activation Key for " & nLPRcount.ToString & " Cameras.", My.Resources.Resources.IPServer, MessageBoxButtons.OK)
        Else
            MessageBox.Show("This is NOT a Valid Activation Key." & vbCrLf & "Check your values and try again.", My.Resources.Resources.IPServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Public Sub SaveActivation()
        Dim ActKey As String = txtKey1.Text + txtKey2.Text + txtKey3.Text + txtKey4.Text
        Dim btActKey As Byte() = VIRegShare.Encrypt(ActKey.ToUpper(), "ENCRYPTION_KEY_PLACEHOLDER")
        VIConfig.VISetConfigureValue("RegLPRRegistration", btActKey)
    End Sub
End Class
