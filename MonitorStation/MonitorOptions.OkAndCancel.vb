' Dialog for the options object and list handed to its constructor: OK calls Save and closes only
' after Validate passes, while Cancel closes without saving.
Partial Public Class MonitorOptions
    Inherits System.Windows.Forms.Form

    Private m_bLoaded As Boolean = False

    Public Sub New(ByRef mOpts As MonitorStationOptions, ByRef aryLsi As ArrayList)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_opts = mOpts
        m_aryLsi = aryLsi
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' On a failed check the form stays open, so an XML choice with an empty path box is never
        ' saved.
        If Me.Validate Then
            Me.Save()
            Me.Close()
        End If
    End Sub

    Private Function Validate() As Boolean
        ' Only the XML option with an empty path box fails; any other choice passes.
        If rdoXml.Checked = True And txtXML.Text = String.Empty Then
            MessageBox.Show(My.Resources.Resources.ErrorXmlNotSet, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtXML.Focus()
            Return False
        Else
            Return True
        End If
    End Function

End Class
