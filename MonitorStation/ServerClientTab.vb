Imports Elvivex.LIB

Namespace Global.Elvivex.UI
    ''' <summary>
    ''' How the server serves its clients: streaming mode, streaming timeout and whether a user
    ''' may be logged in only once.
    ''' </summary>
    Public Class ServerClientTab
        Inherits Global.MonitorStation.SetupTabForm

        Private cboStreaming As ComboBox = AddField("Streaming mode", New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList})
        Private numTimeout As NumericUpDown = AddField("Client streaming timeout (min)", NewNumber(100))
        Private chkOneLogin As CheckBox = AddField("One login per user", New CheckBox)

        Public Sub New()
            ' The modes of the Advanced tab: favour CPU (0) and favour bandwidth (any other).
            cboStreaming.Items.AddRange(New String() {"Favor CPU", "Favor bandwidth"})
        End Sub

        Public Overrides Function GetName() As String
            Return "Clients"
        End Function

        Protected Overrides Sub ShowServer()
            cboStreaming.SelectedIndex = If(m_server.StreamingMode = 0, 0, 1)
            SetNumber(numTimeout, m_server.ClientStreamingTimeout)
            chkOneLogin.Checked = m_server.OneLoginPerUser
        End Sub

        Public Overrides Sub GetServerChanges(ByRef svr As Server)
            If cboStreaming.SelectedIndex >= 0 Then
                svr.StreamingMode = If(cboStreaming.SelectedIndex = 0, VITypes.StreamingMode.FavorCPU, VITypes.StreamingMode.FavorBandwidth)
            End If
            svr.ClientStreamingTimeout = numTimeout.Value
            svr.OneLoginPerUser = chkOneLogin.Checked
        End Sub
    End Class
End Namespace
