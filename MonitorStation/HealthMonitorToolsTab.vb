Imports Elvivex.LIB

Namespace Global.Elvivex.UI
    ''' <summary>
    ''' The health monitors this station watches, by address and port. Saving stores the list
    ''' and raises bNeedsUpdate, which tells the main window to rebuild its health monitor nodes.
    ''' </summary>
    Public Class HealthMonitorToolsTab
        Inherits Global.MonitorStation.SetupTabForm

        Public Shared bNeedsUpdate As Boolean = False

        Private lstMonitors As ListBox = AddField(Nothing, New ListBox With {.Height = 200})
        Private txtAddress As TextBox = AddField("IP address", New TextBox)
        Private numPort As NumericUpDown = AddField("Port", NewNumber(65535))
        Private WithEvents btnAdd As Button = AddField(Nothing, New Button With {.Text = "Add", .AutoSize = True})
        Private WithEvents btnRemove As Button = AddField(Nothing, New Button With {.Text = "Remove", .AutoSize = True})

        Public Sub New()
            ShowServer()
        End Sub

        Public Overrides Function GetName() As String
            Return "Health monitors"
        End Function

        Protected Overrides Sub ShowServer()
            lstMonitors.Items.Clear()
            For Each hmi As HealthMonitorItem In HealthMonitorItem.GetHealthMonitorItems()
                lstMonitors.Items.Add(hmi.IPAddr & ":" & hmi.Port)
            Next
        End Sub

        Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
            If txtAddress.Text.Trim.Length = 0 OrElse numPort.Value = 0 Then Return
            lstMonitors.Items.Add(txtAddress.Text.Trim & ":" & numPort.Value)
            FieldChanged(sender, e)
        End Sub

        Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRemove.Click
            If lstMonitors.SelectedIndex < 0 Then Return
            lstMonitors.Items.RemoveAt(lstMonitors.SelectedIndex)
            FieldChanged(sender, e)
        End Sub

        Public Overrides Function SaveServerInfo() As Boolean
            Dim aryEntries As New List(Of String)
            For Each strEntry As String In lstMonitors.Items
                aryEntries.Add(strEntry)
            Next
            VIConfig.VISetConfigureValue("HealthMonitorItems", String.Join(";", aryEntries.ToArray))
            bNeedsUpdate = True
            m_bChanged = False
            Return True
        End Function
    End Class
End Namespace
