''' <summary>
''' Image and sound settings of a camera, sent to the server with the camera or one by one.
''' </summary>
Public Class CameraSetting

    <Serializable()> _
    Public Class Video
        Public Property Brightness As Integer = 50
        Public Property Contrast As Integer = 50
        Public Property Sharpness As Integer = 50
        Public Property Hue As Integer = 50
        Public Property Saturation As Integer = 50
        Public Property Red As Integer = 50
        Public Property Green As Integer = 50
        Public Property Blue As Integer = 50
        Public Property GainStyle As Integer
        Public Property AutoGain As Integer
        Public Property LightBehavior As Integer
        Public Property LightGrabber As Integer

        ' The names the setup shows for each value; a value is its name's index.
        Private Shared ReadOnly m_GainStyles As String() = {"Normal", "Low Noise", "High Sensitivity"}
        Private Shared ReadOnly m_AutoGains As String() = {"Off", "Low", "Medium", "High", "Maximum"}
        Private Shared ReadOnly m_LightBehaviors As String() = {"Indoor", "Outdoor", "Backlight", "Night"}
        Private Shared ReadOnly m_LightGrabbers As String() = {"Off", "50 Hz", "60 Hz"}

        Private Shared Function NameList(ByVal names As String(), ByVal bSupported As Boolean) As ArrayList
            If Not bSupported Then Return New ArrayList
            Return New ArrayList(names)
        End Function

        Private Shared Function ValueOf(ByVal names As String(), ByVal strName As String) As Integer
            Return Array.FindIndex(names, Function(s) String.Equals(s, strName, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Shared Function getGainStyleList(ByVal cam As Camera) As ArrayList
            Return NameList(m_GainStyles, cam.IPCType IsNot Nothing AndAlso cam.IPCType.isGainStyle)
        End Function

        Public Shared Function getAutoGainList(ByVal cam As Camera) As ArrayList
            Return NameList(m_AutoGains, cam.IPCType IsNot Nothing AndAlso cam.IPCType.isAutoGain)
        End Function

        Public Shared Function getLightBehaviorList(ByVal cam As Camera) As ArrayList
            Return NameList(m_LightBehaviors, cam.IPCType IsNot Nothing AndAlso cam.IPCType.isLightBehavior)
        End Function

        Public Shared Function getLightGrabberList(ByVal cam As Camera) As ArrayList
            Return NameList(m_LightGrabbers, cam.IPCType IsNot Nothing AndAlso cam.IPCType.isLightGrabber)
        End Function

        Public Shared Function getGainStyleEnum(ByVal strName As String) As Integer
            Return ValueOf(m_GainStyles, strName)
        End Function

        Public Shared Function getAutoGainEnum(ByVal strName As String) As Integer
            Return ValueOf(m_AutoGains, strName)
        End Function

        Public Shared Function getLightBehaviorEnum(ByVal strName As String) As Integer
            Return ValueOf(m_LightBehaviors, strName)
        End Function

        Public Shared Function getListGrabberEnum(ByVal strName As String) As Integer
            Return ValueOf(m_LightGrabbers, strName)
        End Function
    End Class

    <Serializable()> _
    Public Class Audio
    End Class

End Class
