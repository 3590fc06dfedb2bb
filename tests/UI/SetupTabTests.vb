Imports Elvivex.LIB
Imports Elvivex.UI

Namespace UI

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
            Dim cam As New Camera With {.CameraID = 12, .CameraName = "Dock door", .IPAddress = "127.0.0.1"}
            cam.IPCType = New IPCType With {.Brand = "Axis", .Description = "Dome"}
            Using tab As New ContactSettingsTab(lsi)
                Dim iface As TabSetupInterface = tab
                iface.LoadCamera(cam, lsi)
                Assert.Equal(12, iface.GetCameraID())
                ' The building and city boxes show the camera's model.
                Assert.Equal("Dome", Box(tab, "txtBuilding").Text)
                Assert.Equal("Axis", Box(tab, "txtCity").Text)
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

    <Fact>
    Public Sub TheContactTabKeepsTheBuildingAndCityOfACamerasStoredContact()
        Using srv As New FakeRecordingServer()
            Dim lsi As LocalServerItem = srv.NewLsi()
            Dim cam As New Camera With {.CameraID = 12, .CameraName = "Dock door", .IPAddress = "127.0.0.1"}
            cam.IPCType = New IPCType With {.Brand = "Axis", .Description = "Dome"}
            cam.ContactInfo = New ContactInformation With {.CameraID = 12, .Building = "North Building", .City = "Austin"}
            Using tab As New ContactSettingsTab(lsi)
                Dim iface As TabSetupInterface = tab
                iface.LoadCamera(cam, lsi)
                Assert.Equal("North Building", Box(tab, "txtBuilding").Text)
                Assert.Equal("Austin", Box(tab, "txtCity").Text)
                iface.GetCameraChanges(cam)
            End Using

            Assert.Equal("North Building", cam.ContactInfo.Building)
            Assert.Equal("Austin", cam.ContactInfo.City)
        End Using
    End Sub

    Private Shared Function Ctl(Of T As Control)(ByVal f As Control, ByVal strName As String) As T
        Return CType(f.Controls.Find(strName, True)(0), T)
    End Function

    Private Shared Function NewServer() As Server
        Return New Server With {.ServerID = 3, .ServerName = "South", .Version = "4.2.0.1", .MotionLogHistory = 5000, .SystemLogHistory = 30,
                                .ReservedDiskSpace = 1, .FileSize = 10, .StreamingMode = 0, .ClientStreamingTimeout = 20}
    End Function

    <Fact>
    Public Sub TheAdvancedTabClampsTheStoredValuesAndSavesTheBoxesToTheServer()
        Using srv As New FakeRecordingServer()
            Dim lsi As LocalServerItem = srv.NewLsi()
            lsi.Server = NewServer()
            Using tab As New AdvancedServerTab(lsi)
                Dim iface As ServerSetupInterface = tab
                iface.LoadServer(lsi.Server, lsi)
                ' The log history is kept within the box's range, the disk reserve at least 5.
                Assert.Equal(1000, lsi.Server.MotionLogHistory)
                Assert.Equal(5, lsi.Server.ReservedDiskSpace)
                Assert.True(Ctl(Of RadioButton)(tab, "rdoFavorCPU").Checked)

                Ctl(Of CheckBox)(tab, "chkSingleLogin").Checked = True
                Ctl(Of RadioButton)(tab, "rdoFavorBandwidth").Checked = True
                Ctl(Of NumericUpDown)(tab, "numTimeout").Value = 45
                iface.SaveServerInfo()
                ' Saved with favour CPU, the server's tab opens again with favour CPU.
                Ctl(Of RadioButton)(tab, "rdoFavorCPU").Checked = True
                iface.SaveServerInfo()
            End Using
            Using tab As New AdvancedServerTab(lsi)
                Assert.True(Ctl(Of RadioButton)(tab, "rdoFavorCPU").Checked)
            End Using

            Dim sent As Server = CType(srv.Received(VITypes.CommandCodes.Server_SetSettings).First().Payload, Server)
            Assert.Equal(3, sent.ServerID)
            Assert.True(sent.OneLoginPerUser)
            Assert.Equal(1000, sent.MotionLogHistory)
            Assert.Equal(VITypes.StreamingMode.FavorBandwidth, sent.StreamingMode)
            Assert.Equal(45, sent.ClientStreamingTimeout)
        End Using
    End Sub

    <Fact>
    Public Sub TheAdvancedTabLeavesTheTimeoutOfAnOldServerAlone()
        Using srv As New FakeRecordingServer()
            Dim lsi As LocalServerItem = srv.NewLsi()
            lsi.Server = NewServer()
            lsi.Server.Version = "4.1.4.0"
            Using tab As New AdvancedServerTab(lsi)
                Ctl(Of NumericUpDown)(tab, "numTimeout").Value = 45
                CType(tab, ServerSetupInterface).SaveServerInfo()
            End Using
            Dim sent As Server = CType(srv.Received(VITypes.CommandCodes.Server_SetSettings).Single().Payload, Server)
            Assert.Equal(20, sent.ClientStreamingTimeout)
        End Using
    End Sub

    ''' <summary>Selects the first page, answering Yes to "Changes made. Save now?".</summary>
    Private Shared Sub LeaveForTheFirstPageSavingNow(ByVal tabs As TabControl)
        Dim tmr As New Timer With {.Interval = 100, .Enabled = True}
        AddHandler tmr.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType.Name = "MessageBoxForm").ToList.ForEach(Sub(f) f.DialogResult = DialogResult.Yes)
        tabs.SelectedIndex = 0
        tmr.Dispose()
    End Sub

    <Fact>
    Public Sub TheServerPropertiesSaveThePageLeftWhenTheUserSaysSaveNow()
        Using srv As New FakeRecordingServer()
            Dim lsi As LocalServerItem = srv.NewLsi()
            lsi.Server = NewServer()
            Using dlg As New MonitorStation.ServerPropertiesConnected(lsi)
                dlg.Show()
                Dim tabs As TabControl = Ctl(Of TabControl)(dlg, "tabMain")
                tabs.SelectedTab = tabs.TabPages.Cast(Of TabPage).First(Function(p) TypeOf p.Controls(0) Is ServerClientTab)
                CType(Member(tabs.SelectedTab.Controls(0), "numTimeout"), NumericUpDown).Value = 45
                LeaveForTheFirstPageSavingNow(tabs)
            End Using
            Assert.Equal(45, CType(srv.Received(VITypes.CommandCodes.Server_SetSettings).Single().Payload, Server).ClientStreamingTimeout)
        End Using
    End Sub

    <Fact>
    Public Sub TheCameraPropertiesSaveThePageLeftWhenTheUserSaysSaveNow()
        Using srv As New FakeRecordingServer()
            Dim lsi As LocalServerItem = srv.NewLsi()
            lsi.Server = NewServer()
            Dim cam As New Camera With {.CameraID = 12, .CameraName = "Dock door", .IPAddress = "127.0.0.1", .TypeKey = "generichttp"}
            cam.IPCType = IPCTypeResourceClient.GetIPCType("", "generichttp")
            Using dlg As New MonitorStation.CameraProperties(cam, lsi)
                dlg.Show()
                Dim tabs As TabControl = Ctl(Of TabControl)(dlg, "tabMain")
                tabs.SelectedTab = tabs.TabPages.Cast(Of TabPage).First(Function(p) TypeOf p.Controls(0) Is ContactSettingsTab)
                Box(tabs.SelectedTab, "txtRoom").Text = "B12"
                LeaveForTheFirstPageSavingNow(tabs)
                CType(Member(dlg, "btnCancel"), Button).PerformClick()
            End Using
            Assert.Equal("B12", CType(srv.Received(VITypes.CommandCodes.ContactInformtion_Set).Single().Payload, ContactInformation).Room)
        End Using
    End Sub

    <Fact>
    Public Sub TheVideoTabOffersTheCamerasTransformsAndSavesTheChosenOne()
        Using srv As New FakeRecordingServer()
            Dim lsi As LocalServerItem = srv.NewLsi()
            Dim cam As New Camera With {.CameraID = 4, .CameraName = "Yard", .ImageTransform = VITypes.eImageTransformMethod.TRANS_ROT180}
            cam.IPCType = New IPCType With {.IsTransformImageRotate180 = True}
            Using tab As New CameraVideoSettings()
                Dim iface As TabSetupInterface = tab
                iface.LoadCamera(cam, lsi)
                Dim cbo As ComboBox = Ctl(Of ComboBox)(tab, "cboRotate")
                ' Use camera setting, no rotation, flip (the model turns pictures) and 180 degrees.
                Assert.Equal(4, cbo.Items.Count)
                Assert.Equal(3, cbo.SelectedIndex)
                ' Loading saves nothing.
                Assert.Empty(srv.Received(VITypes.CommandCodes.Camera_SettingsUpdate))

                cbo.SelectedIndex = 1
                iface.SaveCameraInfo()
                tab.Destroy()
            End Using
            Assert.Equal(VITypes.eImageTransformMethod.TRANS_NONE, cam.ImageTransform)
            Dim sent As Camera = CType(srv.Received(VITypes.CommandCodes.Camera_SettingsUpdate).Last().Payload, Camera)
            Assert.Equal(VITypes.eImageTransformMethod.TRANS_NONE, sent.ImageTransform)
        End Using
    End Sub

    ''' <summary>A slider moved and then undone sends the camera its loaded value again.</summary>
    <Fact>
    Public Sub TheVideoTabSendsTheLoadedValueBackWhenASliderIsUndone()
        Using srv As New FakeRecordingServer()
            Dim lsi As LocalServerItem = srv.NewLsi()
            Dim cam As New Camera With {.CameraID = 4, .CameraName = "Yard", .IPCType = New IPCType With {.IsSetBrightness = True}}
            cam.VideoSettings.Brightness = 40
            Using tab As New CameraVideoSettings()
                CType(tab, TabSetupInterface).LoadCamera(cam, lsi)
                Dim bar As HScrollBar = Ctl(Of HScrollBar)(tab, "scrollBrightness")
                bar.Value = 70
                GetType(ScrollBar).GetMethod("OnScroll", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(bar, {New ScrollEventArgs(ScrollEventType.ThumbPosition, 70)})
                tab.RestoreCameraSettings()
                tab.Destroy()
            End Using
            Assert.True(Threading.SpinWait.SpinUntil(Function() srv.Received(VITypes.CommandCodes.VideoInformation_Set).Count = 2, 3000))
            Dim sent As CommonCMDHeader = CType(srv.Received(VITypes.CommandCodes.VideoInformation_Set).Last().Payload, CommonCMDHeader)
            Assert.Equal(40, sent.IntParameter3)
        End Using
    End Sub

    ''' <summary>
    ''' The advanced video tab loaded again with its camera shows it and sends nothing. Loaded with
    ''' a camera whose gain style the list lacks, it gives the camera its gain style back and has
    ''' nothing to restore; associated with a camera no longer there, it shows no association.
    ''' </summary>
    <Fact>
    Public Sub TheAdvancedVideoTabLoadedAgainSendsNothing()
        Using srv As New FakeRecordingServer()
            Dim lsi As LocalServerItem = srv.NewLsi()
            lsi.Server = New Server
            lsi.Server.Cameras.Add(New Camera With {.CameraID = 5, .CameraName = "Gate"})
            Dim cam As New Camera With {.CameraID = 4, .CameraName = "Yard", .ProxyServer = "5"}
            cam.IPCType = New IPCType With {.isGainStyle = True, .isSetGainStyle = True}
            cam.VideoSettings.GainStyle = 1
            Using tab As New CameraVideoSettingsAdvanced()
                Dim iface As TabSetupInterface = tab
                iface.LoadCamera(cam, lsi)
                iface.LoadCamera(cam, lsi)
                Assert.Equal(1, Ctl(Of ComboBox)(tab, "cboGainStyle").SelectedIndex)
                Dim other As New Camera With {.CameraID = 6, .IPCType = cam.IPCType, .ProxyServer = "99"}
                other.VideoSettings.GainStyle = 7
                iface.LoadCamera(other, lsi)
                iface.GetCameraChanges(other)
                tab.RestoreCameraSettings()
                Assert.Equal(7, other.VideoSettings.GainStyle)
                Assert.Equal("0", other.ProxyServer)
                ' The setup window saves the tab's choice into the camera it then sends.
                iface.SetApplyButton(New Button)
                Ctl(Of ComboBox)(tab, "cboAssociatedCameras").SelectedIndex = 1
                iface.SaveCameraInfo()
                Assert.Equal("5", other.ProxyServer)
            End Using
            Assert.Empty(srv.Received(VITypes.CommandCodes.VideoInformation_Set))
        End Using
    End Sub

    ''' <summary>
    ''' A panorama camera's calibration saved with unwarp shows it checked when loaded again, and the
    ''' default saved after it shows the default.
    ''' </summary>
    <Fact>
    Public Sub TheAdvancedVideoTabShowsTheSavedCalibrationWithItsUnwarp()
        Dim cam As New Camera With {.CameraID = 5, .TypeKey = "sentry360", .CurPanoramaCameraType = IPCType.PanoramaCameraType.Multi, .IPCType = New IPCType}
        Using tab As New CameraVideoSettingsAdvanced()
            Dim iface As TabSetupInterface = tab
            iface.LoadCamera(cam, Nothing)
            tab.Show()
            Ctl(Of CheckBox)(tab, "chkUseDefault").Checked = False
            Ctl(Of NumericUpDown)(tab, "numX").Value = 640
            Ctl(Of CheckBox)(tab, "chkUnwarp180").Checked = True
            iface.GetCameraChanges(cam)
        End Using
        Using tab As New CameraVideoSettingsAdvanced()
            Dim iface As TabSetupInterface = tab
            iface.LoadCamera(cam, Nothing)
            Assert.False(Ctl(Of CheckBox)(tab, "chkUseDefault").Checked)
            Assert.Equal(640D, Ctl(Of NumericUpDown)(tab, "numX").Value)
            Assert.True(Ctl(Of CheckBox)(tab, "chkUnwarp180").Checked)
            ' Set back to the default, it is a change to save and shows the default when loaded again.
            tab.Show()
            iface.SetApplyButton(New Button)
            Ctl(Of CheckBox)(tab, "chkUseDefault").Checked = True
            Assert.True(iface.IsTabChanged())
            iface.GetCameraChanges(cam)
        End Using
        Using tab As New CameraVideoSettingsAdvanced()
            CType(tab, TabSetupInterface).LoadCamera(cam, Nothing)
            Assert.True(Ctl(Of CheckBox)(tab, "chkUseDefault").Checked)
        End Using
    End Sub

    ''' <summary>The labelled combo box gives its caption its own width, or the width set.</summary>
    <Fact>
    Public Sub TheLabeledComboBoxGivesItsCaptionTheWidthSet()
        Using f As New Form, box As New LabeledComboBox With {.LabelText = "Camera name"}
            f.Controls.Add(box)
            f.Show()
            Assert.Equal(Ctl(Of Label)(box, "lbl").PreferredWidth, Ctl(Of ComboBox)(box, "cbo").Left)
            box.LabelWidth = 80
            Assert.Equal(80, Ctl(Of ComboBox)(box, "cbo").Left)
        End Using
    End Sub

    <Fact>
    Public Sub TheGeneralTabSendsANewCameraAsAnAddAndAKnownOneAsAnUpdate()
        Using srv As New FakeRecordingServer()
            Dim lsi As LocalServerItem = srv.NewLsi()
            lsi.Server = NewServer()
            Using tab As New GeneralTab()
                Dim iface As TabSetupInterface = tab
                iface.LoadCamera(New Camera, lsi)
                tab.NewCamera()
                Box(tab, "txtCameraName").Text = "Loading bay"
                Box(tab, "txtIPAddress").Text = " 127.0.0.1 "
                iface.SaveCameraInfo()

                Dim added As Camera = CType(srv.Received(VITypes.CommandCodes.Camera_Add).Single().Payload, Camera)
                Assert.Equal("Loading bay", added.CameraName)
                Assert.Equal("127.0.0.1", added.IPAddress)
                Assert.False(String.IsNullOrEmpty(added.TypeKey))
            End Using

            Using tab As New GeneralTab()
                Dim iface As TabSetupInterface = tab
                Dim cam As New Camera With {.CameraID = 9, .CameraName = "Gate", .IPAddress = "127.0.0.1", .Active = True, .TypeKey = "generichttp"}
                cam.IPCType = IPCTypeResourceClient.GetIPCType("", "generichttp")
                iface.LoadCamera(cam, lsi)
                Assert.Equal("Gate", Box(tab, "txtCameraName").Text)
                Box(tab, "txtCameraName").Text = "Gate west"
                Ctl(Of CheckBox)(tab, "chkEnableCamera").Checked = False
                iface.SaveCameraInfo()
                tab.Destroy()
            End Using
            Dim updated As Camera = CType(srv.Received(VITypes.CommandCodes.Camera_SettingsUpdate).Single().Payload, Camera)
            Assert.Equal(9, updated.CameraID)
            Assert.Equal("Gate west", updated.CameraName)
            Assert.False(updated.Active)
        End Using
    End Sub

    ''' <summary>A plate reader added on the LPR tab for a camera reaches the server and is listed.</summary>
    <Fact>
    Public Sub TheLprTabAddsAPlateReaderToTheServerAndListsIt()
        Using srv As New StandInServer
            Dim lsi As LocalServerItem = srv.NewLsi()
            lsi.Server = CommandChannelCommands.GetServerClass(lsi)
            Using tab As New LPRTab(lsi)
                tab.Show()
                Ctl(Of ComboBox)(tab, "cboCameras").SelectedIndex = 1
                Box(tab, "txtPluginName").Text = "Gate plates"
                Ctl(Of Button)(tab, "btnAddNew").PerformClick()
                Dim listed As VIPlugin.PlugInBase_LPR = Ctl(Of ListBox)(tab, "lstPluginLPR").Items.Cast(Of VIPlugin.PlugInBase_LPR)().Single()
                Assert.Equal("Gate plates", listed.PlugInName)
                Assert.Equal(lsi.Server.Cameras(1).CameraID, listed.CameraID)
            End Using
            Assert.Equal("Gate plates", CommandChannelCommands.GetPluginCollection(lsi).Single().PlugInName)
        End Using
    End Sub

    ''' <summary>A zone drawn by a drag in the motion tab's full-size dialog has the dragged size.</summary>
    <Fact>
    Public Sub AZoneDrawnInTheFullSizeMotionDialogHasTheDraggedSize()
        Using bmp As New Bitmap(400, 200), dlg As New MotionActualSize
            Dim zones As New ArrayList
            dlg.OriginalImage = bmp
            dlg.MotionZones = zones
            dlg.Show()
            Dim pic As Control = dlg.Controls.Find("picImage", True)(0)
            Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
            For Each pair In {Tuple.Create("OnMouseDown", 100, 50), Tuple.Create("OnMouseMove", 300, 150), Tuple.Create("OnMouseUp", 300, 150)}
                GetType(Control).GetMethod(pair.Item1, flags).Invoke(pic, {New MouseEventArgs(MouseButtons.Left, 1, pair.Item2, pair.Item3, 0)})
            Next
            Dim zone As MotionZone = CType(zones.Cast(Of Object).Single(), MotionZone)
            Assert.Equal({25000, 25000, 50000, 50000}, {zone.X1, zone.Y1, zone.Width, zone.Height})
        End Using
    End Sub
End Class

End Namespace
