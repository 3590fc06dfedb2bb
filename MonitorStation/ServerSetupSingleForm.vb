''' <summary>
''' Hosts a single setup page, the servers overview, in a panel and saves it through the Apply and
''' OK buttons. SetMode has to be called for the page to exist. It builds the page from the current
''' user's credentials and the tree view and server list passed to the constructor, then keeps it in
''' m_sTab for saving.
''' </summary>
Public Class ServerSetupSingleForm

    Public Enum ServerSetupMode
        SetupServers = 0
    End Enum

    Private m_tv As TreeView
    Private m_sTab As Elvivex.UI.ServerSetupInterface
    Private m_aryLsi As ArrayList

    Public Sub New(ByRef tv As TreeView, ByRef aryLsi As ArrayList)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        m_tv = tv
        m_aryLsi = aryLsi
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub SetMode(ByVal newMode As ServerSetupMode)

        Select Case newMode
            Case ServerSetupMode.SetupServers
                Dim dServers As Elvivex.UI.ServerSetupInterface = New Elvivex.UI.ServersOverviewTab(m_tv, MonitorStation.m_mOptions.CurrentUserName, MonitorStation.m_mOptions.CurrentPassword, m_aryLsi)
                ' The page raises ChangeFromTopMost to clear this form's TopMost flag.
                AddHandler CType(dServers, Elvivex.UI.ServersOverviewTab).ChangeFromTopMost, AddressOf ChangeFromTopMost
                AddTabPage(dServers)
        End Select
    End Sub

    Private Sub ChangeFromTopMost()
        Me.TopMost = False
    End Sub
    Private Sub AddTabPage(ByVal dTab As Elvivex.UI.ServerSetupInterface)

        dTab.SetApplyButton(btnApply)
        Dim f As Form = dTab.GetSetupForm
        m_sTab = dTab
        If Not f Is Nothing Then
            f.TopLevel = False

            pnlMain.Controls.Add(f)
            f.Show()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' OK saves only when Apply is enabled, meaning changes are pending, and then closes.
        If btnApply.Enabled = True Then
            m_sTab.SaveServerInfo()
        End If
        Me.Close()
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click

        ' Apply still works when SetMode was never called; in that case nothing is saved and Apply
        ' is simply disabled.
        If m_sTab Is Nothing = False Then
            m_sTab.SaveServerInfo()
        End If
        btnApply.Enabled = False
    End Sub

    Private Sub ServerSetupSingleForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Icon = My.Resources.OEMManagement.viewer()
    End Sub
End Class
