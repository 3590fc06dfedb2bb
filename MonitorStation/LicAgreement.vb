Imports System.IO
Imports Elvivex.UI

''' <summary>
''' Shows the licence agreement: the OEM's file when it has one, otherwise eula.txt beside the
''' program.
''' </summary>
Public Class LicAgreement
    Inherits System.Windows.Forms.Form

    Private txtLicense As New RichTextBox With {.Dock = DockStyle.Fill, .ReadOnly = True}
    Private WithEvents btnClose As New Button With {.Text = "Close", .Dock = DockStyle.Bottom}

    Public Sub New()
        Text = My.Resources.OEMManagement.MonitorStation()
        Icon = My.Resources.OEMManagement.viewer()
        Size = New Size(640, 520)
        Controls.Add(txtLicense)
        Controls.Add(btnClose)
        Dim strFile As String = Path.Combine(Application.StartupPath, "eula.txt")
        If OEMControl.glbOEMControl IsNot Nothing AndAlso Not String.IsNullOrEmpty(OEMControl.glbOEMControl.LicenseFile) Then
            strFile = OEMControl.glbOEMControl.LicenseFile
        End If
        If File.Exists(strFile) Then
            txtLicense.Text = File.ReadAllText(strFile)
        Else
            txtLicense.Text = My.Resources.ErrorLoadFailed & " " & strFile
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Close()
    End Sub
End Class
