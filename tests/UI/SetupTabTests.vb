Imports Elvivex.LIB
Imports Elvivex.UI

''' <summary>
''' The setup tabs: each is loaded with a server or a camera as the properties dialogs load it,
''' edited in its boxes, and saved, and the tests look at what reaches the server.
''' </summary>
Public Class SetupTabTests

    Private Shared Function Box(ByVal f As Control, ByVal strName As String) As TextBox
        Return CType(f.Controls.Find(strName, True)(0), TextBox)
    End Function

    <Fact>
    Public Sub TheContactTabShowsTheServersContactAndSavesItWithTheNewServiceNote()
        Using srv As New FakeRecordingServer()
            Dim lsi As LocalServerItem = srv.NewLsi()
            Dim s As New Server With {.ServerID = 7, .ServerName = "North"}
            s.ContactInfo = New ContactInformation With {.ServerID = 7, .City = "Austin", .Notes = "Lens cleaned"}
            Using tab As New MaintenanceSettingsTab(lsi)
                Dim iface As ServerSetupInterface = tab
                iface.LoadServer(s, lsi)
                Assert.Equal("North", Box(tab, "txtCameraName").Text)
                Assert.Equal("Austin", Box(tab, "txtCity").Text)
                Assert.Equal(7, iface.GetServerID())

                Box(tab, "txtState").Text = "TX"
                Box(tab, "txtNewService").Text = "Filter replaced"
                iface.SaveServerInfo()
            End Using

            Dim sent As ContactInformation = CType(srv.Received(VITypes.CommandCodes.ContactInformtion_Set).Single().Payload, ContactInformation)
            Assert.Equal("Austin", sent.City)
            Assert.Equal("TX", sent.State)
            Assert.StartsWith("Lens cleaned" & vbCrLf, sent.Notes)
            Assert.Contains("admin", sent.Notes)
            Assert.EndsWith("Filter replaced" & vbCrLf, sent.Notes)
        End Using
    End Sub

    <Fact>
    Public Sub TheContactTabGivesACameraWithoutContactANewOneFromItsBoxes()
        Using srv As New FakeRecordingServer()
            Dim lsi As LocalServerItem = srv.NewLsi()
            Dim cam As New Camera With {.CameraID = 12, .CameraName = "Dock door"}
            Using tab As New ContactSettingsTab(lsi)
                Dim iface As TabSetupInterface = tab
                iface.LoadCamera(cam, lsi)
                Assert.Equal(12, iface.GetCameraID())
                Box(tab, "txtRoom").Text = "B12"
                Box(tab, "txtNotes").Text = "Mounted high"
                iface.GetCameraChanges(cam)
            End Using

            Assert.Equal(12, cam.ContactInfo.CameraID)
            Assert.Equal("B12", cam.ContactInfo.Room)
            Assert.Equal("Mounted high", cam.ContactInfo.Notes)
            Dim sent As ContactInformation = CType(srv.Received(VITypes.CommandCodes.ContactInformtion_Set).Single().Payload, ContactInformation)
            Assert.Equal("B12", sent.Room)
        End Using
    End Sub
End Class
