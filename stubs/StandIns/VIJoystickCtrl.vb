' Stands in for VISupport.UI's joystick control, which polls a PC joystick and raises its moves as
' PTZ actions. No joystick is attached here: Activate reports that, and JoystickPTZCmd is never
' raised.
Namespace VISupport.UI

    Public Class JoystickMoveEventArgs
        Inherits EventArgs
        Public ptzAction As String = String.Empty
        Public x As Integer
        Public y As Integer
        Public z As Integer
        Public rz As Integer
    End Class

    Public Class VIJoystickCtrl
        ''' <summary>Rest position of each axis: the middle of a joystick's 0 to 65535 range.</summary>
        Public m_X As Integer = 32767
        Public m_Y As Integer = 32767
        Public m_Z As Integer = 32767
        Public DeadZone As Integer
        Public CameraID As Integer
        Public IsPTZContinuousMove As Boolean

        Public Event JoystickPTZCmd(ByVal sender As Object, ByVal e As JoystickMoveEventArgs)

        Public Sub New(ByVal iDeadZone As Integer)
            DeadZone = iDeadZone
        End Sub

        Public Sub Activate()
            Throw New InvalidOperationException("No attached joystick found")
        End Sub

        ' Activate opened no device, so there is nothing to stop or release.
        Public Sub DeActivate()
        End Sub

        Public Sub Close()
        End Sub
    End Class

End Namespace
