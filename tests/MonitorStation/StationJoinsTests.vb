Imports Elvivex.LIB
Imports Elvivex.RES
Imports Elvivex.UI
Imports MonitorStation

' Jobs of the station whose parts are joined here, run against the recording server stand-in.
' VIConfig is process-wide, hence the collection.
<Collection("VIConfig")>
Public Class StationJoinsTests

    <Fact>
    Public Sub ARefusedLoginKeepsItsLoginErrorInTheTree()
        Using st As New StationWithStandIn
            ' The station signs in to its servers as its user.
            With New MonitorStationOptions : .AutoLoginPass = "wrong" : End With
            StationWithStandIn.ResetProcessState()
            st.Station = New MonitorStation.MonitorStation
            st.Station.Show()
            Assert.True(StandInServer.WaitFor(Function() st.ServerNode IsNot Nothing AndAlso st.ServerNode.Text = "Login Error - Stand-in", 30), "No login error showed.")
            ' The event channel that the server refuses has the servers polled again meanwhile.
            StandInServer.WaitFor(Function() False, 8)
            Assert.Equal(LocalServerItem.ConnectionStatus.LOGIN_ERROR, st.ServerNode.LSI.Status)
            Assert.Equal(27, st.ServerNode.ImageIndex)
        End Using
    End Sub

    <Fact>
    Public Sub ADoorOfTheMapIsDrawnWithItsState()
        Using bmp As New Bitmap(100, 100), g As Graphics = Graphics.FromImage(bmp)
            Dim di As New DoorItem With {.DoorType = DoorItem.DoorItemType.Door, .DoorLocked = True}
            FacilityMapRenderer.DrawDoorImage(g, di, New Point(10, 10))
            FacilityMapRenderer.DrawDoorStatusCaption(g, di, New Point(10, 10), SystemFonts.DefaultFont, Color.Black)
            Assert.Equal(Color.Green.ToArgb, bmp.GetPixel(12, 12).ToArgb)
            ' The caption's white box lies under the door.
            Assert.Equal(Color.White.ToArgb, bmp.GetPixel(15, 10 + ImageManagement.GetImage(ImageManagement.GeneralImageList.Door_closed).Height + 3).ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub TheFourCameraMapShowsTheCamerasOfTheMapItShows()
        Using st As New StationWithStandIn
            st.StartStation()
            Dim lsi As LocalServerItem = st.ServerNode.LSI
            ' The map as it is after an edit: one camera left, the third.
            Dim fm As FaciltyMap = lsi.FacilityMapArray(0)
            Dim fmEdited As New FaciltyMap With {.FacilityMapID = fm.FacilityMapID, .Name = fm.Name, .MapImage = fm.MapImage}
            fmEdited.FacilityMapItems.Add(New FacilityMapItem With {.Name = "Lobby Dome", .LinkType = VITypes.FacilityMapItemTypes.Camera, .LinkID = 3})
            Using frm As New FailityMapShow_4Camera(fmEdited, lsi, New Panel, Nothing, New ArrayList From {lsi})
                ' As the tree's menu sets it.
                frm.AryLsi = New ArrayList From {lsi}
                frm.Show()
                Application.DoEvents()
                Assert.Equal({3}, CType(Member(frm, "m_tblCameras"), TableLayoutPanel).Controls.OfType(Of LiveWindow).Select(Function(lw) lw.CameraID))
                Dim fms As Form = CType(Member(frm, "m_fmShow"), Form)
                Assert.True(CType(Member(fms, "Panel1"), Control).Left >= CType(Member(fms, "picMap"), Control).Right, "The zoom panel lies over the map.")
            End Using
        End Using
    End Sub

    ''' <summary>A dialog's own check keeps it open with what was typed; a right entry closes it.</summary>
    <Fact>
    Public Sub DialogsStayOpenWithWhatWasTypedAfterTheirCheck()
        Using st As New StationWithStandIn
            Dim lsi As LocalServerItem = st.Server.NewLsi()
            CommandChannelCommands.GetServerClass(lsi)
            Using dlg As New LayoutSetup(lsi, New ArrayList From {lsi})
                Assert.Equal(DialogResult.OK, ShowAndPress(dlg, "btnOK", Function() dlg.Visible, Sub() dlg.Controls.OfType(Of TextBox).First().Text = "Lot"))
            End Using
            CustomToolbarButton.AddButtonToConfigure(New CustomToolbarButton With {.Name = "Taken"})
            Using dlg As New ToolbarButtonsAddNew
                Dim txt As TextBox = CType(Member(dlg, "txtName"), TextBox)
                Assert.Equal(DialogResult.OK, ShowAndPress(dlg, "btnOk", Function() txt.Text = "Taken", Sub() txt.Text = "Free", Sub() txt.Text = "Taken"))
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Shows the dialog modally; once it shows, the first action types and OK is pressed, outside the
    ''' timer's tick (a message box is closed), the check must hold on the dialog still open, then the fix is typed and OK
    ''' pressed again.
    ''' </summary>
    Private Shared Function ShowAndPress(ByVal dlg As Form, ByVal strOK As String, ByVal check As Func(Of Boolean), ByVal fix As Action, Optional ByVal first As Action = Nothing) As DialogResult
        Dim iStep As Integer = 0
        Dim bHeld As Boolean = False
        Dim tmr As New Timer With {.Interval = 300}
        AddHandler tmr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(o) o.GetType.Name = "MessageBoxForm").ToArray
                                     f.Close()
                                     Return
                                 Next
                                 If Not dlg.Visible Then Return
                                 iStep += 1
                                 If iStep = 1 Then
                                     If first IsNot Nothing Then first()
                                     dlg.BeginInvoke(New Action(AddressOf CType(Member(dlg, strOK), Button).PerformClick))
                                 ElseIf iStep = 2 Then
                                     bHeld = check()
                                     fix()
                                     dlg.BeginInvoke(New Action(AddressOf CType(Member(dlg, strOK), Button).PerformClick))
                                 End If
                             End Sub
        tmr.Start()
        Dim dr As DialogResult = dlg.ShowDialog()
        tmr.Dispose()
        Assert.True(iStep = 2 AndAlso bHeld, "The dialog closed or lost what was typed.")
        Return dr
    End Function

    <Fact>
    Public Sub ApplyInTheSetupWindowSendsEachTabsChangesOnce()
        Using st As New StationWithStandIn
            Dim lsi As LocalServerItem = st.Server.NewLsi()
            CommandChannelCommands.GetServerClass(lsi)
            Using frm As New SetupContainer(New ArrayList From {lsi}, "admin", "admin", False)
                frm.Show()
                Dim tabs As TabControl = CType(Member(frm, "tabSetup"), TabControl)
                For Each pair In {Tuple.Create(GetType(AdvancedServerTab), "chkMotionLog"), Tuple.Create(GetType(ServerConfiguration), "numReserved")}
                    tabs.SelectedTab = tabs.TabPages.Cast(Of TabPage).First(Function(p) p.Tag.GetType Is pair.Item1)
                    Application.DoEvents()
                    Dim ctl As Object = Member(tabs.SelectedTab.Tag, pair.Item2)
                    If TypeOf ctl Is CheckBox Then ctl.Checked = Not ctl.Checked Else ctl.Value = 300
                    CType(Member(frm, "btnApply"), Button).PerformClick()
                Next
            End Using
            Assert.Equal(300, CommandChannelCommands.GetServerClass(st.Server.NewLsi()).ReservedDiskSpace)
        End Using
    End Sub
End Class
