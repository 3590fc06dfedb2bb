Imports Elvivex.LIB

Namespace Global.Elvivex.UI
    ''' <summary>
    ''' The list of recording servers this station watches. Add and Remove change the list shown;
    ''' saving stores it, connects the added servers and puts them in the tree.
    ''' </summary>
    Public Class ServersOverviewTab
        Inherits Global.MonitorStation.SetupTabForm

        ''' <summary>Raised before a message box, so a dialog kept on top does not hide it.</summary>
        Public Event ChangeFromTopMost()

        ''' <summary>The port a recording server listens on unless set otherwise.</summary>
        Private Const DEFAULT_PORT As Integer = 4011
        ''' <summary>The words for each connection status, in the order of its values.</summary>
        Private Shared ReadOnly STATUS_TEXTS As String() = {"Not initialized", "Not connected", "Connected", "Not activated", "Login error", "License exceeded", "Paused", "Connected (friendly registration)"}

        Private m_tv As TreeView
        Private m_aryLsi As ArrayList
        Private m_lstShown As New List(Of LocalServerItem)

        Private lvServers As ListView = AddField(Nothing, New ListView With {.View = View.Details, .FullRowSelect = True, .MultiSelect = False, .HideSelection = False, .Height = 160})
        Private txtName As TextBox = AddField("Server name", New TextBox)
        Private txtAddress As TextBox = AddField("IP address", New TextBox)
        Private numPort As NumericUpDown = AddField("Port", NewNumber(65535))
        Private txtUser As TextBox = AddField("User name", New TextBox)
        Private txtPassword As TextBox = AddField("Password", New TextBox With {.UseSystemPasswordChar = True})
        Private WithEvents btnAdd As Button = AddField(Nothing, New Button With {.Text = "Add", .AutoSize = True})
        Private WithEvents btnRemove As Button = AddField(Nothing, New Button With {.Text = "Remove", .AutoSize = True})

        Public Sub New(ByRef tv As TreeView, ByVal strUser As String, ByVal strPassword As String, ByRef aryLsi As ArrayList)
            m_tv = tv
            m_aryLsi = aryLsi
            For Each strColumn As String In New String() {"Server name", "IP address", "Port", "User name", "Status"}
                lvServers.Columns.Add(strColumn, 110)
            Next
            m_bLoading = True
            numPort.Value = DEFAULT_PORT
            txtUser.Text = strUser
            txtPassword.Text = strPassword
            m_bLoading = False
            ShowServer()
        End Sub

        Public Overrides Function GetName() As String
            Return Global.MonitorStation.My.Resources.SingleSetup_SetupServers
        End Function

        Protected Overrides Sub ShowServer()
            m_lstShown.Clear()
            If m_aryLsi IsNot Nothing Then
                For Each lsi As LocalServerItem In m_aryLsi
                    m_lstShown.Add(lsi)
                Next
            End If
            FillList()
        End Sub

        Private Sub FillList()
            lvServers.Items.Clear()
            For Each lsi As LocalServerItem In m_lstShown
                lvServers.Items.Add(New ListViewItem(New String() {lsi.Name, lsi.IPAddress, CStr(lsi.Port), lsi.UserName, STATUS_TEXTS(lsi.Status)}))
            Next
        End Sub

        Private Sub ShowMessage(ByVal strText As String)
            RaiseEvent ChangeFromTopMost()
            MessageBox.Show(strText, Global.MonitorStation.My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Sub

        ''' <summary>
        ''' A server needs an address and a port, and may stand in the list only once. Without a
        ''' name it is called by its address.
        ''' </summary>
        Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
            Dim strAddress As String = txtAddress.Text.Trim
            If strAddress.Length = 0 OrElse numPort.Value = 0 Then
                ShowMessage("Enter the server's IP address and port.")
                Return
            End If
            For Each lsiShown As LocalServerItem In m_lstShown
                If lsiShown.IPAddress = strAddress AndAlso lsiShown.Port = numPort.Value Then
                    ShowMessage("This server is in the list already.")
                    Return
                End If
            Next
            Dim lsi As New LocalServerItem
            lsi.IPAddress = strAddress
            lsi.Port = CInt(numPort.Value)
            lsi.Name = If(txtName.Text.Trim.Length > 0, txtName.Text.Trim, strAddress)
            lsi.UserName = txtUser.Text
            lsi.Password = txtPassword.Text
            m_lstShown.Add(lsi)
            FillList()
            txtName.Clear()
            txtAddress.Clear()
            FieldChanged(sender, e)
        End Sub

        Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRemove.Click
            If lvServers.SelectedIndices.Count = 0 Then Return
            m_lstShown.RemoveAt(lvServers.SelectedIndices(0))
            FillList()
            FieldChanged(sender, e)
        End Sub

        ''' <summary>
        ''' Makes the station's list the one shown: removed servers leave it and the tree, added
        ''' ones join both, and the list is stored.
        ''' </summary>
        Public Overrides Function SaveServerInfo() As Boolean
            Dim tnServers As TreeNode = Nothing
            If m_tv IsNot Nothing Then
                For Each tn As TreeNode In m_tv.Nodes
                    If CStr(tn.Tag) = ServersTreeNode.NODE_TAG Then tnServers = tn
                Next
            End If
            For Each lsi As LocalServerItem In New ArrayList(m_aryLsi)
                If Not m_lstShown.Contains(lsi) Then
                    m_aryLsi.Remove(lsi)
                    If tnServers IsNot Nothing Then
                        For Each tn As TreeNode In tnServers.Nodes
                            If TypeOf tn Is ServerItem AndAlso CType(tn, ServerItem).LSI Is lsi Then
                                tn.Remove()
                                Exit For
                            End If
                        Next
                    End If
                End If
            Next
            For Each lsi As LocalServerItem In m_lstShown
                If Not m_aryLsi.Contains(lsi) Then
                    m_aryLsi.Add(lsi)
                    If tnServers IsNot Nothing Then
                        tnServers.Nodes.Add(New Global.MonitorStation.MonitorServerItem(lsi))
                        tnServers.Expand()
                    End If
                End If
            Next
            LocalServerItem.SaveLocalServerItems(m_aryLsi)
            m_bChanged = False
            Return True
        End Function
    End Class
End Namespace
