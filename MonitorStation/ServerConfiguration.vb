Imports Elvivex.LIB

Namespace Global.Elvivex.UI
    ''' <summary>
    ''' The server's general settings: its name, where it keeps its recordings and how much disk
    ''' it leaves free.
    ''' </summary>
    Public Class ServerConfiguration
        Inherits Global.MonitorStation.SetupTabForm

        Private txtName As TextBox = AddField("Server name", New TextBox)
        Private txtAddress As TextBox = AddField("IP address", New TextBox With {.ReadOnly = True})
        Private numCommandPort As NumericUpDown = AddField("Command port", NewNumber(65535))
        Private txtDataPath As TextBox = AddField("Data path", New TextBox)
        Private numReserved As NumericUpDown = AddField("Reserved disk space (MB)", New NumericUpDown With {.Minimum = 5, .Maximum = 3000})
        Private numFileSize As NumericUpDown = AddField("Recording file size (MB)", NewNumber(1000))

        Public Overrides Function GetName() As String
            Return Global.MonitorStation.My.Resources.SetupConfiguration
        End Function

        ''' <summary>The recording folder as typed; the host refuses to save an empty one.</summary>
        Public ReadOnly Property DataPath() As String
            Get
                Return txtDataPath.Text.Trim
            End Get
        End Property

        Protected Overrides Sub ShowServer()
            txtName.Text = m_server.ServerName
            txtAddress.Text = m_lsi.IPAddress
            SetNumber(numCommandPort, m_server.CommandPort)
            txtDataPath.Text = m_server.LocalDataPath
            SetNumber(numReserved, m_server.ReservedDiskSpace)
            SetNumber(numFileSize, m_server.FileSize)
        End Sub

        Public Overrides Sub GetServerChanges(ByRef svr As Server)
            svr.ServerName = txtName.Text.Trim
            svr.CommandPort = numCommandPort.Value
            svr.LocalDataPath = DataPath
            svr.ReservedDiskSpace = numReserved.Value
            svr.FileSize = numFileSize.Value
        End Sub
    End Class
End Namespace
