''' <summary>
''' Hosts a ServerActivation form inside this dialog's panel for the LocalServerItem given to the
''' constructor, and on a passing hardware-code test sends the entered serial number to that server.
''' The Load handler creates sAct, so it must run before btnOK_Click.
''' </summary>
Public Class RemoteActivation

    Private sAct As ServerActivation

    Private m_lsi As LocalServerItem

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Nothing is sent and the dialog stays open unless the hosted form's hardware-code test
        ' passes.
        If sAct.CheckHardwareCodeTest Then

            MessageBox.Show(My.Resources.Resources.Activation_OK, My.Resources.Resources.IPServer, MessageBoxButtons.OK)

            m_lsi.RegInformation.SerialNumber = sAct.txtSerialNumber.Text
            CommandChannelCommands.SetServerRegistration(m_lsi.RegInformation, m_lsi)
            m_lsi.Status = LocalServerItem.ConnectionStatus.CONNECTED
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub RemoteActivation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.OEMManagement.viewer

        sAct = New ServerActivation(m_lsi.RegInformation)
        ' A form can only be added to another control's Controls collection once TopLevel is
        ' False.
        sAct.TopLevel = False
        pnlMain.Controls.Add(sAct)
        sAct.Show()

        sAct.rdoDemo.Visible = False
        sAct.lblDemo.Visible = False
    End Sub
    Public Sub New(ByRef lsi As LocalServerItem)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_lsi = lsi
    End Sub

End Class
