Namespace My.Resources

    Public Class OEMManagement

        Public Shared Function viewer() As System.Drawing.Icon
            If (Not (Elvivex.UI.OEMControl.glbOEMControl) Is Nothing) Then
                If (Elvivex.UI.OEMControl.glbOEMControl.OEMEnabled = True) Then
                    If (Not (Elvivex.UI.OEMControl.glbOEMControl.OEMIcon) Is Nothing) Then

                        Return Elvivex.UI.OEMControl.glbOEMControl.OEMIcon
                    Else
                        Return CType(Resources.viewer, System.Drawing.Icon)
                    End If
                Else
                    Return CType(Resources.viewer, System.Drawing.Icon)
                End If
            Else
                Return CType(Resources.viewer, System.Drawing.Icon)
            End If
        End Function

        Public Shared Function MonitorStation() As String
            If (Not (Elvivex.UI.OEMControl.glbOEMControl) Is Nothing) Then
                If (Elvivex.UI.OEMControl.glbOEMControl.OEMEnabled = True) Then
                    If (String.IsNullOrEmpty(Elvivex.UI.OEMControl.glbOEMControl.OEMAppName) = False) Then

                        Return Elvivex.UI.OEMControl.glbOEMControl.OEMAppName
                    Else
                        Return Resources.MonitorStation
                    End If
                Else
                    Return Resources.MonitorStation
                End If
            Else
                Return Resources.MonitorStation
            End If
        End Function
    End Class
End Namespace
