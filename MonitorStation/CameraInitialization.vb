Imports Elvivex.LIB

Namespace Global.Elvivex.UI
    ''' <summary>
    ''' Which of the server's cameras it starts: a checked camera is active. Saving sends each
    ''' camera whose state changed.
    ''' </summary>
    Public Class CameraInitialization
        Inherits Global.MonitorStation.SetupTabForm

        Private clbCameras As CheckedListBox = AddField(Nothing, New CheckedListBox With {.CheckOnClick = True, .Height = 300})

        Public Overrides Function GetName() As String
            Return Global.MonitorStation.My.Resources.Camera
        End Function

        Protected Overrides Sub ShowServer()
            clbCameras.Items.Clear()
            If m_server.Cameras Is Nothing Then Return
            For Each cam As Camera In m_server.Cameras
                clbCameras.Items.Add(cam.CameraName, cam.Active)
            Next
        End Sub

        ''' <summary>The list shows the cameras in the server's order.</summary>
        Public Overrides Function SaveServerInfo() As Boolean
            If m_server Is Nothing OrElse m_server.Cameras Is Nothing Then Return False
            Dim bSaved As Boolean = True
            Dim i As Integer = 0
            For Each cam As Camera In m_server.Cameras
                Dim bActive As Boolean = clbCameras.GetItemChecked(i)
                If cam.Active <> bActive Then
                    cam.Active = bActive
                    bSaved = CommandChannelCommands.SaveCameraToSystem(cam, m_lsi) And bSaved
                End If
                i += 1
            Next
            m_bChanged = False
            Return bSaved
        End Function
    End Class
End Namespace
