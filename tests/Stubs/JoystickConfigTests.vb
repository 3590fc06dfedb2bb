''' <summary>
''' The joystick configuration screen on the stand-in joystick driver (no joystick attached).
''' </summary>
Public Class JoystickConfigTests

    <Fact>
    Public Sub ShowsTheSettingsAndOkKeepsTheDefaults()
        Dim ajs As New MonitorStation.AxisJoystickSupport
        ajs.InitializeJoysticks()
        ajs.PanSensitivity = 7
        ajs.DeadZone = 40
        ajs.Suffix = "/custom.cgi"
        Using dlg As New MonitorStation.JoystickConfig(ajs)
            dlg.Show()
            Assert.Equal(7D, CType(Member(dlg, "numPan"), NumericUpDown).Value)
            Assert.Equal("40", CType(Member(dlg, "txtDeadzone"), TextBox).Text)
            CType(Member(dlg, "btnDefault"), Button).PerformClick()
            CType(Member(dlg, "btnOk"), Button).PerformClick()
        End Using
        Assert.Equal(1, ajs.PanSensitivity)
        Assert.Equal(25, ajs.DeadZone)
        Assert.Equal("/axis-cgi/com/ptz.cgi", ajs.Suffix)
    End Sub

End Class
