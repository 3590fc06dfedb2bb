Imports Elvivex.LIB

Namespace Global.Elvivex.UI
    ''' <summary>
    ''' Shown alone when the server runs on its backup database: the user tests a connection to
    ''' the main database and, on Apply, the server takes it and restarts.
    ''' </summary>
    Public Class ServerDatabaseError
        Inherits Global.MonitorStation.SetupTabForm

        Private lblError As Label = AddField(Nothing, New Label With {.AutoSize = True, .Text = "The server could not reach its database and runs on its backup database."})
        Private txtConnection As TextBox = AddField("Database connection", New TextBox)
        Private WithEvents btnTest As Button = AddField(Nothing, New Button With {.Text = "Test", .AutoSize = True})

        Public Overrides Function GetName() As String
            Return "Database"
        End Function

        Protected Overrides Sub ShowServer()
            txtConnection.Text = CommandChannelCommands.GetRemoteConfigureValue("DBConnection", m_lsi)
        End Sub

        Private Sub btnTest_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnTest.Click
            If CommandChannelCommands.DatabaseTest(txtConnection.Text, m_lsi) Then
                MessageBox.Show("The server reached the database.", GetName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("The server could not reach the database.", GetName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Sub

        Public Overrides Function SaveServerInfo() As Boolean
            If Not CommandChannelCommands.DatabaseTest(txtConnection.Text, m_lsi) Then Return False
            CommandChannelCommands.SetRemoteConfigureValue("DBConnection", txtConnection.Text, m_lsi)
            CommandChannelCommands.RestartService(m_lsi)
            m_bChanged = False
            Return True
        End Function
    End Class
End Namespace
