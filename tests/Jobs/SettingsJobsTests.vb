Imports System.IO
Imports Elvivex.LIB
Imports Elvivex.UI

Namespace Jobs

''' <summary>
''' Help and the station's settings files, from the main window connected to the stand-in.
''' </summary>
<Collection("VIConfig")>
Public Class SettingsJobsTests

    Private Shared Function TempFile(ByVal strExt As String) As String
        Return Path.Combine(Path.GetTempPath, "jobs-" & Guid.NewGuid.ToString("N") & strExt)
    End Function

    ''' <summary>
    ''' About names the company and the program's version; the licence agreement says which file
    ''' it could not load when eula.txt is not beside the program.
    ''' </summary>
    <Fact>
    Public Sub AboutShowsTheCompanyAndVersionAndTheLicenceShowsItsFile()
        Using st As New Station
            Dim strCompany As String = Nothing, strVersion As String = Nothing
            st.Answer(Of AboutDialog)(Sub(a)
                                          strCompany = Member(a, "txtCompany").Text
                                          strVersion = Member(a, "txtVersion").Text
                                          a.Close()
                                      End Sub)
            st.Click("mnuAbout")
            Assert.Equal(OEMControl.glbOEMControl.CompanyName, strCompany)
            Assert.Equal(Application.ProductVersion, strVersion)

            st.Click("mnuLicenseAgreement")
            Dim lic As MonitorStation.LicAgreement = st.Opened(Of MonitorStation.LicAgreement)()
            Dim strText As String = CType(Member(lic, "txtLicense"), RichTextBox).Text
            ' The test runner's folder has no eula.txt.
            Assert.EndsWith(" " & Path.Combine(Application.StartupPath, "eula.txt"), strText)
        End Using
    End Sub

    ''' <summary>
    ''' File > Export writes the station's servers and toolbars to XML, and File > Import brings
    ''' them back after they were changed.
    ''' </summary>
    <Fact>
    Public Sub ExportedSettingsComeBackOnImport()
        Using st As New Station
            MonitorStation.CustomToolbar.AddNewToolbar(New MonitorStation.CustomToolbar With {.Name = "Night"})
            Dim strServers As String = VIConfig.VIGetConfigureValue(LocalServerItem.LOCAL_SERVER_ITEM)
            st.FileAnswer = TempFile(".xml")
            st.Click("mnuExportXml")
            Station.Until(Function() st.Messages.Count = 1)
            Dim ds As New DataSet
            ds.ReadXml(st.FileAnswer)
            Dim rows = ds.Tables(0).Rows.Cast(Of DataRow).ToDictionary(Function(r) CStr(r("Key")), Function(r) CStr(r("Value")))
            Assert.Equal(strServers, rows(LocalServerItem.LOCAL_SERVER_ITEM))

            LocalServerItem.SaveLocalServerItems(New ArrayList)
            MonitorStation.CustomToolbar.SaveAllToolbars(MonitorStation.CustomToolbar.MakeDataSet)
            st.Click("mnuImportXml")
            Station.Until(Function() st.Messages.Count = 2)
            File.Delete(st.FileAnswer)
            Assert.Equal(st.Server.Port, LocalServerItem.GetLocalServerItems.Cast(Of LocalServerItem).Single.Port)
            Assert.Equal("Night", MonitorStation.CustomToolbar.GetAllToolbars.Tables(0).Rows(0)("Name"))
        End Using
    End Sub

    ''' <summary>
    ''' File > Export to a folder that is not there (a drive taken out) says that it failed.
    ''' </summary>
    <Fact>
    Public Sub AnExportThatCannotWriteTheFileSaysItFailed()
        Using st As New Station
            st.FileAnswer = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString("N"), "settings.xml")
            st.Click("mnuExportXml")
            Station.Until(Function() st.Messages.Count = 1)
            Assert.Empty(st.Errors)
            Assert.Equal(Station.Resource("ErrorXmlSaveFailed"), st.Messages.Single)
        End Using
    End Sub

    ''' <summary>
    ''' Export security data writes each user and group of the server, administrators marked.
    ''' </summary>
    <Fact>
    Public Sub SecurityExportWritesTheServersUsersAndGroups()
        Using st As New Station
            st.Click("mnuExportData")
            Dim frm As MonitorStation.ExportSecurityData = st.Opened(Of MonitorStation.ExportSecurityData)()
            st.FileAnswer = TempFile(".csv")
            CType(Member(frm, "btnExport"), Button).PerformClick()
            Station.Until(Function() st.Messages.Count = 1)
            Dim lines As String() = File.ReadAllLines(st.FileAnswer)
            File.Delete(st.FileAnswer)
            Dim strServer As String = """" & st.Lsi.Name & ""","
            Assert.Contains(strServer & "User,""admin"",True,", lines(1) & lines(2))
            Assert.Contains(strServer & "User,""operator"",False,", lines(1) & lines(2))
            Assert.Contains(strServer & "Group,""Administrators"",,,", lines)
        End Using
    End Sub

    ''' <summary>Admin > Setup, which shows the tabs of the stand-in's server.</summary>
    Private Shared Function OpenSetup(ByVal st As Station) As MonitorStation.SetupContainer
        st.Click("SetupToolStripMenuItem")
        Return st.Opened(Of MonitorStation.SetupContainer)()
    End Function

    ''' <summary>Selects the setup window's tab of this type, as a click on it does.</summary>
    Private Shared Function SetupTab(ByVal setup As MonitorStation.SetupContainer, ByVal t As Type) As Object
        Dim tabs As TabControl = CType(Member(setup, "tabSetup"), TabControl)
        tabs.SelectedTab = tabs.TabPages.Cast(Of TabPage).First(Function(p) p.Tag.GetType Is t)
        Station.Pump(200)
        Return tabs.SelectedTab.Tag
    End Function

    ''' <summary>The longest clients timeout that the Clients tab takes shows on the Advanced tab.</summary>
    <Fact>
    Public Sub TheClientsTimeoutAppliedShowsOnTheAdvancedTab()
        Using st As New Station
            Dim setup As MonitorStation.SetupContainer = OpenSetup(st)
            Dim num As NumericUpDown = Member(SetupTab(setup, GetType(ServerClientTab)), "numTimeout")
            num.Value = num.Maximum
            Station.Press(setup, "btnApply")
            Assert.Equal(num.Maximum, Member(Of NumericUpDown)(SetupTab(setup, GetType(AdvancedServerTab)), "numTimeout").Value)
        End Using
    End Sub

    ''' <summary>
    ''' The access configuration that its check refuses, and the Setup configuration with an empty
    ''' data path, stay on screen as typed, after Apply and after OK, which is refused again.
    ''' </summary>
    <Fact>
    Public Sub ARefusedTabKeepsWhatWasTyped()
        Using st As New Station
            Dim setup As MonitorStation.SetupContainer = OpenSetup(st)
            Dim access As Object = SetupTab(setup, GetType(AccessConfiguration))
            Member(Of Control)(access, "txtServer").Text = ""
            Member(Of Control)(access, "txtPassword").Text = "door"
            Member(Of Control)(SetupTab(setup, GetType(ServerConfiguration)), "txtDataPath").Text = ""
            Station.Press(setup, "btnApply")
            Assert.Equal(2, st.Messages.Count)
            Assert.Contains(Station.Resource("ErrorNoDataPath"), st.Messages)
            Assert.Equal("door", Member(Of Control)(SetupTab(setup, GetType(AccessConfiguration)), "txtPassword").Text)
            Station.Press(setup, "btnOK")
            Assert.Equal(4, st.Messages.Count)
            Assert.True(setup.Visible)
            Assert.NotEmpty(Stored(st).LocalDataPath)
        End Using
    End Sub

    ''' <summary>
    ''' The access configuration refuses a port or event port box that holds no number, with the
    ''' generic type and with Paxton, and Apply stays on.
    ''' </summary>
    <Fact>
    Public Sub TheAccessConfigurationRefusesAPortThatIsNoNumber()
        Using st As New Station
            Dim setup As MonitorStation.SetupContainer = OpenSetup(st)
            Dim access As Object = SetupTab(setup, GetType(AccessConfiguration))
            Member(Of Control)(access, "txtServer").Text = "door1"
            Member(Of Control)(access, "txtPort").Text = "8080"
            Member(Of Control)(access, "txtEventPort").Text = ""
            Station.Press(setup, "btnApply")
            Assert.Equal("The following values are required: Event Port", st.Messages.Single)
            Member(Of ComboBox)(access, "cboxAccCtrlType").SelectedIndex = 3
            Member(Of Control)(access, "txtUser").Text = "operator"
            Member(Of Control)(access, "txtPort").Text = ""
            Station.Press(setup, "btnApply")
            Assert.Empty(st.Errors)
            Assert.True(Member(Of Button)(setup, "btnApply").Enabled)
        End Using
    End Sub

    ''' <summary>Changes on two server tabs both stand after one Apply.</summary>
    <Fact>
    Public Sub ChangesOfTwoServerTabsStandAfterOneApply()
        Using st As New Station
            Dim setup As MonitorStation.SetupContainer = OpenSetup(st)
            Member(Of NumericUpDown)(SetupTab(setup, GetType(ServerConfiguration)), "numReserved").Value = 400
            Member(Of CheckBox)(SetupTab(setup, GetType(AdvancedServerTab)), "chkMotionLog").Checked = False
            Station.Press(setup, "btnApply")
            ' The tabs are shown anew from the server's settings as the client keeps them.
            Assert.Equal(400D, Member(Of NumericUpDown)(SetupTab(setup, GetType(ServerConfiguration)), "numReserved").Value)
            Assert.False(Member(Of CheckBox)(SetupTab(setup, GetType(AdvancedServerTab)), "chkMotionLog").Checked)
        End Using
    End Sub

    ''' <summary>The stand-in's server settings as the client reads them anew.</summary>
    Private Shared Function Stored(ByVal st As Station) As Server
        Return CommandChannelCommands.GetServerClass(st.Server.NewLsi())
    End Function

    ''' <summary>
    ''' Changes on two server tabs both stand after one Apply when the client's own refresh of its
    ''' servers came while the window was open, as a contact applied on the Maintenance tab after a
    ''' refresh, whose Apply then is off, stands through another tab's Apply.
    ''' </summary>
    <Fact>
    Public Sub ChangesOfTwoServerTabsStandAfterTheClientsRefresh()
        Using st As New Station
            Dim setup As MonitorStation.SetupContainer = OpenSetup(st)
            MonitorStation.MainTreeControl.UpdateLsiServerClasses(New ArrayList From {st.Lsi})
            Member(Of NumericUpDown)(SetupTab(setup, GetType(AdvancedServerTab)), "numSystemLog").Value = 52
            Member(Of NumericUpDown)(SetupTab(setup, GetType(ServerConfiguration)), "numReserved").Value = 700
            Station.Press(setup, "btnApply")
            Assert.True(Station.Until(Function() Stored(st).ReservedDiskSpace = 700))
            Assert.Equal(52, Stored(st).SystemLogHistory)
            ' A camera is shown, then the server's tabs with the Maintenance tab, and the next refresh comes.
            Dim tv As TreeView = Member(setup, "tvSetup")
            tv.SelectedNode = tv.Nodes(0).Nodes(0)
            tv.SelectedNode = tv.Nodes(0)
            MonitorStation.MainTreeControl.UpdateLsiServerClasses(New ArrayList From {st.Lsi})
            Member(Of Control)(SetupTab(setup, GetType(MaintenanceSettingsTab)), "txtRoom").Text = "Server Room 9"
            Station.Press(setup, "btnApply")
            Assert.False(Member(Of Button)(setup, "btnApply").Enabled)
            Assert.Equal("Server Room 9", Member(Of Control)(SetupTab(setup, GetType(MaintenanceSettingsTab)), "txtRoom").Text)
            Member(Of NumericUpDown)(SetupTab(setup, GetType(AdvancedServerTab)), "numSystemLog").Value = 45
            Station.Press(setup, "btnApply")
            Assert.True(Station.Until(Function() Stored(st).SystemLogHistory = 45))
            Assert.Equal("Server Room 9", Stored(st).ContactInfo.Room)
        End Using
    End Sub

    ''' <summary>
    ''' A camera renamed and applied shows its new name in the setup window's tree and keeps it, as
    ''' another camera keeps the contact applied on its Maintenance tab, when server tabs, its Camera
    ''' tab too, are applied after the client's refresh, and in the setup window opened again.
    ''' </summary>
    <Fact>
    Public Sub ACameraRenamedKeepsItsNameInTheTreeAndThroughAServerApply()
        Using st As New Station
            Dim setup As MonitorStation.SetupContainer = OpenSetup(st)
            MonitorStation.MainTreeControl.UpdateLsiServerClasses(New ArrayList From {st.Lsi})
            Dim tv As TreeView = Member(setup, "tvSetup")
            tv.SelectedNode = tv.Nodes(0).Nodes(0)
            Member(Of Control)(SetupTab(setup, GetType(GeneralTab)), "txtCameraName").Text = "Front Door West"
            Station.Press(setup, "btnApply")
            Assert.Equal("Front Door West", tv.Nodes(0).Nodes(0).Text)
            tv.SelectedNode = tv.Nodes(0).Nodes(1)
            Member(Of Control)(SetupTab(setup, GetType(MaintenanceSettingsTab)), "txtRoom").Text = "Lot Booth 2"
            Station.Press(setup, "btnApply")
            tv.SelectedNode = tv.Nodes(0)
            Member(Of CheckBox)(SetupTab(setup, GetType(AdvancedServerTab)), "chkMotionLog").Checked = False
            Dim clb As CheckedListBox = Member(SetupTab(setup, GetType(CameraInitialization)), "clbCameras")
            clb.SetItemChecked(0, False)
            clb.SetItemChecked(1, False)
            Station.Press(setup, "btnApply")
            Assert.True(Station.Until(Function() Not Stored(st).MotionLogSwitch))
            Assert.Equal("Front Door West", Stored(st).Cameras.GetCameraID(1).CameraName)
            Assert.Equal("Lot Booth 2", Stored(st).Cameras.GetCameraID(2).ContactInfo.Room)
            setup.Close()
            Assert.Equal("Front Door West", Member(Of TreeView)(OpenSetup(st), "tvSetup").Nodes(0).Nodes(0).Text)
        End Using
    End Sub

    ''' <summary>
    ''' The reserved disk space typed on the Setup configuration tab keeps to the Advanced tab's
    ''' range.
    ''' </summary>
    <Fact>
    Public Sub TheReservedSpaceTypedKeepsToTheAdvancedTabsRange()
        Using st As New Station
            Dim setup As MonitorStation.SetupContainer = OpenSetup(st)
            Member(Of NumericUpDown)(SetupTab(setup, GetType(ServerConfiguration)), "numReserved").Text = "5000"
            Station.Press(setup, "btnApply")
            Dim num As NumericUpDown = Member(SetupTab(setup, GetType(AdvancedServerTab)), "numDiskSpace")
            Assert.True(Station.Until(Function() Stored(st).ReservedDiskSpace = num.Maximum))
        End Using
    End Sub

    ''' <summary>The Clients tab names the streaming modes in words, and a pick is applied.</summary>
    <Fact>
    Public Sub TheClientsTabsStreamingModeIsPickedInWords()
        Using st As New Station
            Dim setup As MonitorStation.SetupContainer = OpenSetup(st)
            Dim cbo As ComboBox = Member(SetupTab(setup, GetType(ServerClientTab)), "cboStreaming")
            Assert.Equal("Favor CPU", cbo.Text)
            cbo.SelectedItem = "Favor bandwidth"
            Station.Press(setup, "btnApply")
            Assert.True(Station.Until(Function() CommandChannelCommands.GetServerClass(st.Server.NewLsi()).StreamingMode = VITypes.StreamingMode.FavorBandwidth))
        End Using
    End Sub

    ''' <summary>
    ''' A layout window restored at the start, before its server's layouts are loaded, opens as its
    ''' layout.
    ''' </summary>
    <Fact>
    Public Sub ALayoutWindowRestoredBeforeTheLayoutsAreLoadedOpensAsItsLayout()
        Using st As New Station
            Dim lsi As LocalServerItem = st.Server.NewLsi()
            CommandChannelCommands.GetServerClass(lsi)
            Using lw As New LiveWindowEx(New ArrayList From {lsi}) With {.Lsi = lsi, .LayoutID = 2}
                lw.Show()
                Assert.Equal(2, lw.LayoutID)
                Assert.EndsWith(" - Entrance", lw.Text)
            End Using
        End Using
    End Sub

End Class

End Namespace
