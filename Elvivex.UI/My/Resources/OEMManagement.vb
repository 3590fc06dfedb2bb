Namespace My.Resources
Public Class OEMManagement
    ''' <summary>
    ''' Returns the OEM icon only when the global OEM control exists, OEM mode is enabled and an
    ''' icon is set; in every other case it falls back to the built-in viewer icon.
    ''' </summary>
    Public Shared Function viewer() As System.Drawing.Icon
        If OEMControl.glbOEMControl IsNot Nothing Then
            If OEMControl.glbOEMControl.OEMEnabled Then
                If OEMControl.glbOEMControl.OEMIcon IsNot Nothing Then
                    Return OEMControl.glbOEMControl.OEMIcon
                End If
            End If
        End If
        Return My.Resources.viewer
    End Function

    ''' <summary>
    ''' Uses the same fallback order; an OEM name that is Nothing or empty counts as unset, so the
    ''' built-in MonitorStation string is returned.
    ''' </summary>
    Public Shared Function MonitorStation() As String
        If OEMControl.glbOEMControl IsNot Nothing Then
            If OEMControl.glbOEMControl.OEMEnabled Then
                If String.IsNullOrEmpty(OEMControl.glbOEMControl.OEMAppName) = False Then
                    Return OEMControl.glbOEMControl.OEMAppName
                End If
            End If
        End If
        Return My.Resources.MonitorStation
    End Function
End Class
End Namespace
