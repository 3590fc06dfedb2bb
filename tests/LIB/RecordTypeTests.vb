Imports Elvivex.LIB
Imports Elvivex.UI

Public Class RecordTypeTests

    ' The record tab as the setup window hosts it: loaded with the camera, then shown.
    Private Shared Function ShownTab(ByVal host As Form, ByVal cam As Camera, ByVal lsi As LocalServerItem) As RecordTab
        host.Controls.Clear()
        Dim tab As New RecordTab(lsi)
        CType(tab, TabSetupInterface).LoadCamera(cam, lsi)
        tab.TopLevel = False
        host.Controls.Add(tab)
        tab.Show()
        Return tab
    End Function

    Private Shared Function Combo(ByVal tab As RecordTab) As ComboBox
        Return CType(tab.Controls.Find("cboRecordingType", True)(0), ComboBox)
    End Function

    <Fact>
    Public Sub TheRecordTabSavesTheChosenRecordingAndShowsItAgain()
        Using srv As New StandInServer, host As New Form
            host.Show()
            Dim lsi As LocalServerItem = srv.NewLsi()
            Dim expected As VITypes.RecordingType() = {VITypes.RecordingType.Off, VITypes.RecordingType.Always, VITypes.RecordingType.Motion}
            For i As Integer = 0 To 2
                Dim cam As Camera = CommandChannelCommands.GetServerClass(lsi).Cameras(0)
                Dim tab As RecordTab = ShownTab(host, cam, lsi)
                Combo(tab).SelectedIndex = i
                Dim strChosen As String = Combo(tab).Text
                CType(tab, TabSetupInterface).SaveCameraInfo()

                Assert.Equal(expected(i), cam.RecordingType)
                ' The update is sent without an answer: the server has it once it shows it.
                Dim back As Camera = Nothing
                StandInServer.WaitFor(Function()
                                          back = CommandChannelCommands.GetServerClass(lsi).Cameras.GetCameraID(cam.CameraID)
                                          Return back.RecordingType = expected(i)
                                      End Function, 10)
                Assert.Equal(expected(i), back.RecordingType)
                Assert.Equal(strChosen, Combo(ShownTab(host, back, lsi)).Text)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' The tab opens with no camera yet, and with a camera of a type the client does not know,
    ''' with no capture formats to offer.
    ''' </summary>
    <Fact>
    Public Sub TheRecordTabOpensWithNoCameraOrAnUnknownType()
        Using srv As New StandInServer, host As New Form
            host.Show()
            Dim lsi As LocalServerItem = srv.NewLsi()
            Dim tab As New RecordTab(lsi) With {.TopLevel = False}
            host.Controls.Add(tab)
            tab.Show()
            Assert.False(tab.Controls.Find("cboCaptureFormat", True)(0).Visible)
            Dim cam As Camera = CommandChannelCommands.GetServerClass(lsi).Cameras(0)
            cam.IPCType = Nothing
            Assert.False(ShownTab(host, cam, lsi).Controls.Find("cboCaptureFormat", True)(0).Visible)
        End Using
    End Sub

End Class
