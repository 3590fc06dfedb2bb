' A server-setup tab that a host dialog drives through ServerSetupInterface: the host names it,
' shows it as a form, hands it the Apply button and asks whether it changed. The shared list of
' local servers comes in through the constructor, and LoadComboBox fills cboServers with each
' connected server, wrapped so the box shows its name and keeps the server object.
Imports Elvivex.LIB

Public Class FacilityMapGenericItems
    Implements ServerSetupInterface
    Private m_btnApply As Button
    Private m_lsi As LocalServerItem
    Private m_aryLsi As ArrayList
    Private m_bChanged As Boolean = False

    Public Sub New()
        Me.InitializeComponent()
    End Sub
    ''' <summary>The server list is kept and its connected servers listed, as in FacilityMapOverview.</summary>
    Public Sub New(ByRef aryLsi As ArrayList)
        ' Me.New must run first so cboServers and the buttons exist before LoadComboBox touches
        ' them.
        Me.New()
        ' The field refers to the caller's own ArrayList object, so a later LoadComboBox call sees
        ' the list as it is then.
        m_aryLsi = aryLsi
        LoadComboBox()
    End Sub
    Public Function GetName() As String Implements ServerSetupInterface.GetName
        Return My.Resources.FacilityMapGenericItems
    End Function

    Public Sub GetServerChanges(ByRef svr As [LIB].Server) Implements ServerSetupInterface.GetServerChanges
    End Sub

    Public Function GetServerID() As Integer Implements ServerSetupInterface.GetServerID
        Return m_lsi.Server.ServerID
    End Function

    Public Function GetSetupForm() As System.Windows.Forms.Form Implements ServerSetupInterface.GetSetupForm
        Return Me
    End Function

    Public Function IsTabChanged() As Boolean Implements ServerSetupInterface.IsTabChanged
        Return m_bChanged
    End Function

    Public Sub LoadServer(ByRef servIn As [LIB].Server, ByRef lsi As LocalServerItem) Implements ServerSetupInterface.LoadServer

    End Sub

    Public Function SaveServerInfo() As Boolean Implements ServerSetupInterface.SaveServerInfo


    End Function

    Public Sub SetApplyButton(ByRef btnApply As System.Windows.Forms.Button) Implements ServerSetupInterface.SetApplyButton
        m_btnApply = btnApply
    End Sub
    ''' <summary>
    ''' Clearing first keeps repeated calls from adding duplicates. For example, three servers with
    ''' two connected give two entries, and the first is selected.
    ''' </summary>
    Public Sub LoadComboBox()
        cboServers.Items.Clear()
        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.Status = LocalServerItem.ConnectionStatus.CONNECTED Then
                Dim cbi As New MyComboBoxItem
                cbi.lsi = lsi
                cbi.strName = lsi.Name
                cboServers.Items.Add(cbi)
            End If
        Next
        ' With no entries, whether the list is empty or nothing is connected, all four action
        ' buttons are turned off.
        If cboServers.Items.Count > 0 Then
            cboServers.SelectedIndex = 0
        Else
            btnNew.Enabled = False
            btnRename.Enabled = False
            btnDelete.Enabled = False
            btnModify.Enabled = False
        End If
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click

    End Sub
    Private Class MyComboBoxItem
        Public strName As String
        Public lsi As LocalServerItem
        ''' <summary>
        ''' ComboBox shows each item's ToString, so the server name is displayed while lsi stays
        ''' with the item.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return strName
        End Function
    End Class

End Class
