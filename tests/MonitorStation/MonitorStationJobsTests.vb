Imports System.Reflection
Imports Elvivex.LIB
Imports Elvivex.UI
Imports MonitorStation

' Jobs of the station run as a user runs them, against the recording server stand-in on a free
' port. VIConfig is process-wide, hence the collection.
<Collection("VIConfig")>
Public Class MonitorStationJobsTests

    Private Shared Function OpenForm(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().FirstOrDefault()
    End Function

    <Fact>
    Public Sub AStoppedServerShowsOfflineAndReconnectsWhenItComesBack()
        Using st As New StationWithStandIn
            st.StartStation()
            Dim lsi As LocalServerItem = st.ServerNode.LSI
            Dim lblStatus As ToolStripItem = CType(Member(st.Station, "tsslblServerStatus"), ToolStripItem)

            st.Server.Kill()
            Assert.True(StandInServer.WaitFor(Function() lsi.Status = LocalServerItem.ConnectionStatus.NOT_CONNECTED AndAlso st.ServerNode.Nodes.Count = 0, 60), "The server never showed offline.")
            Assert.True(StandInServer.WaitFor(Function() lblStatus.Text.EndsWith("0"), 10), lblStatus.Text)

            st.Server.Start()
            Assert.True(StandInServer.WaitFor(Function() lsi.Status = LocalServerItem.ConnectionStatus.CONNECTED AndAlso StationWithStandIn.CameraNodes(st.ServerNode).Count = 3, 90), "The server never reconnected.")
            Assert.True(StandInServer.WaitFor(Function() lblStatus.Text.EndsWith("1"), 10), lblStatus.Text)
        End Using
    End Sub

    ''' <summary>
    ''' A server double-clicked while not connected asks on a thread of its own whether to connect;
    ''' a click on another server that is not connected, answered No, while that question is open
    ''' leaves Yes connecting the double-clicked server.
    ''' </summary>
    <Fact>
    Public Sub YesConnectsTheDoubleClickedServerWhenAnotherIsClickedMeanwhile()
        Using st As New StationWithStandIn
            st.StartStation()
            Dim lsi As LocalServerItem = st.ServerNode.LSI
            Dim svrBefore As Elvivex.LIB.Server = lsi.Server
            Dim other As New ServerItem(New LocalServerItem With {.IPAddress = "127.0.0.1", .Port = StandInServer.FreePort(), .Name = "Other", .UserName = "admin", .Password = "admin"})
            Dim texts As New List(Of String)
            Dim bYes As Boolean = False
            ' The click's question is the window's own and is answered No; the double-click's
            ' question, on its thread, Yes once the click is done.
            Dim tmr As New Timer With {.Interval = 100}
            AddHandler tmr.Tick, Sub()
                                     For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(o) o.GetType.Name = "MessageBoxForm").ToArray
                                         If Not f.InvokeRequired Then
                                             texts.Add(CStr(Member(f, "msgbox_text")))
                                             f.Close()
                                         ElseIf bYes AndAlso f.Tag Is Nothing Then
                                             f.Tag = "answered"
                                             texts.Add(CStr(Member(f, "msgbox_text")))
                                             f.BeginInvoke(New Action(Sub() f.DialogResult = DialogResult.Yes))
                                         End If
                                     Next
                                 End Sub
            tmr.Start()
            Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
            lsi.Status = LocalServerItem.ConnectionStatus.NOT_CONNECTED
            GetType(MonitorStation.MonitorStation).GetMethod("tvNetwork_NodeMouseDoubleClick", flags).Invoke(st.Station, {st.Tree, New TreeNodeMouseClickEventArgs(st.ServerNode, MouseButtons.Left, 2, 0, 0)})
            Assert.True(StandInServer.WaitFor(Function() Application.OpenForms.Cast(Of Form).Any(Function(f) f.GetType.Name = "MessageBoxForm"), 10))
            GetType(MonitorStation.MonitorStation).GetMethod("tvNetwork_NodeMouseClick", flags).Invoke(st.Station, {st.Tree, New TreeNodeMouseClickEventArgs(other, MouseButtons.Left, 1, 0, 0)})
            bYes = True
            Dim strNotConnected As String = CStr(GetType(MonitorStation.MonitorStation).Assembly.GetType("MonitorStation.My.Resources.Resources").GetProperty("ErrorServerNotConnected", BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(Nothing))
            StandInServer.WaitFor(Function() lsi.Server IsNot svrBefore OrElse texts.Contains(strNotConnected), 20)
            tmr.Dispose()
            Assert.DoesNotContain(strNotConnected, texts)
            Assert.NotSame(svrBefore, lsi.Server)
        End Using
    End Sub

    <Fact>
    Public Sub ApplyInTheSetupWindowSendsTheMotionSettingsOfTheShownCamera()
        Using st As New StationWithStandIn
            Dim lsi As LocalServerItem = st.Server.NewLsi()
            CommandChannelCommands.GetServerClass(lsi)
            Using frm As New SetupContainer(New ArrayList From {lsi}, "admin", "admin", False)
                frm.Show()
                Dim tv As TreeView = CType(Member(frm, "tvSetup"), TreeView)
                tv.SelectedNode = tv.Nodes(0).Nodes(0)
                Dim tabs As TabControl = CType(Member(frm, "tabSetup"), TabControl)
                Dim tp As TabPage = tabs.TabPages.Cast(Of TabPage).First(Function(p) TypeOf p.Tag Is MotionSettingsTab)
                tabs.SelectedTab = tp
                Application.DoEvents()
                Dim trk As TrackBar = CType(tp.Controls.Find("trkSensitivity", True)(0), TrackBar)
                trk.Value = 70
                ' As the user's drag of the slider does.
                GetType(TrackBar).GetMethod("OnScroll", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(trk, New Object() {EventArgs.Empty})
                CType(Member(frm, "btnApply"), Button).PerformClick()
            End Using
            ' The camera update gets no answer, so the stand-in may not have kept it yet.
            Assert.True(StandInServer.WaitFor(Function() CommandChannelCommands.GetServerClass(st.Server.NewLsi()).Cameras.GetCameraID(1).MotionSensitivity = 30, 10))
        End Using
    End Sub

    <Fact>
    Public Sub LayoutPropertiesOfTheCustomTourMakesANewLayoutOnTheFirstServer()
        Using st As New StationWithStandIn
            Dim lsi As LocalServerItem = st.Server.NewLsi()
            CommandChannelCommands.GetServerClass(lsi)
            lsi.InitializeLayouts()
            Using ccl As New CustomLayoutCycle(New ArrayList From {lsi})
                ccl.Show()
                ' The layout dialog is modal: it is filled in once it shows.
                Dim tmr As New Timer With {.Interval = 200}
                AddHandler tmr.Tick, Sub()
                                         Dim frmSetup As LayoutSetup = OpenForm(Of LayoutSetup)()
                                         If frmSetup Is Nothing OrElse Not frmSetup.Visible Then Return
                                         tmr.Stop()
                                         frmSetup.Controls.OfType(Of TextBox).First().Text = "Lot Pair"
                                         CType(Member(frmSetup, "btnOK"), Button).PerformClick()
                                     End Sub
                tmr.Start()
                CType(Member(ccl, "btnLayouts"), Button).PerformClick()
                tmr.Dispose()
                Dim lvCustom As ListBox = CType(Member(ccl, "lvCustom"), ListBox)
                Assert.Single(lvCustom.Items.Cast(Of Object), Function(o) o.ToString = "Test Recorder\Lot Pair")
            End Using
            Dim lsiNext As LocalServerItem = st.Server.NewLsi()
            lsiNext.InitializeLayouts()
            Assert.Contains("Lot Pair", lsiNext.LayoutArray.Cast(Of LayoutClass).Select(Function(l) l.Name))
        End Using
    End Sub

    <Fact>
    Public Sub ACameraLiveWindowLeftOpenAtExitReopensWhereItWasAtTheNextStart()
        Using st As New StationWithStandIn
            st.StartStation()
            Dim tnCamera As CameraItem = StationWithStandIn.CameraNodes(st.ServerNode).First(Function(c) c.CameraID = 2)
            st.SelectNode(tnCamera)
            CType(Member(st.Station, "mnuCameraLiveWindow"), ToolStripMenuItem).PerformClick()
            Dim lw As LiveWindowEx = OpenForm(Of LiveWindowEx)()
            Assert.NotNull(lw)
            lw.Location = New Point(310, 220)
            st.SelectNode(st.ServerNode.Nodes.Cast(Of TreeNode).First(Function(tn) CStr(tn.Tag) = LayoutsTreeNode.NODE_TAG).Nodes(0))
            CType(Member(st.Station, "mnuLayoutLiveWindow"), ToolStripMenuItem).PerformClick()
            st.CloseStation()
            Assert.Null(OpenForm(Of LiveWindowEx)())

            st.StartStation()
            lw = OpenForm(Of LiveWindowEx)()
            Assert.NotNull(lw)
            Assert.Equal(New Point(310, 220), lw.Location)
            Assert.Equal(2, lw.CameraID)
            Assert.Equal("127.0.0.1", lw.Lsi.IPAddress)
            Assert.Equal("All Cameras", Application.OpenForms.OfType(Of LiveWindowEx).Last.InitialLayout.Name)
        End Using
    End Sub

    <Fact>
    Public Sub ANewCustomToolbarButtonShowsItsTextAndOpensItsWindowWhenPressed()
        Using st As New StationWithStandIn
            Using dlg As New ToolbarButtonsAddNew
                dlg.Show()
                CType(Member(dlg, "chkShowText"), CheckBox).Checked = True
                CType(Member(dlg, "lstAction"), ListBox).SelectedItem = "Event Display"
                Dim ctb As CustomToolbarButton = dlg.GetCustomButton()
                CustomToolbarButton.AddButtonToConfigure(ctb)
                Dim tb As New CustomToolbar With {.Name = "Toolbar 1"}
                tb.AddButton(ctb)
                CustomToolbar.AddNewToolbar(tb)
            End Using

            st.StartStation()
            Dim tsc As ToolStripContainer = CType(Member(st.Station, "tscMainToolsStripContainer"), ToolStripContainer)
            Dim btn As ToolStripItem = tsc.TopToolStripPanel.Controls.OfType(Of ToolStrip).SelectMany(Function(ts) ts.Items.Cast(Of ToolStripItem)).FirstOrDefault(Function(i) i.Text = "Button 1")
            Assert.NotNull(btn)
            btn.PerformClick()
            Assert.NotNull(OpenForm(Of EventDisplay)())
            OpenForm(Of EventDisplay)().Close()

            ' With the layouts toolbar hidden, the rows below it move up into the top panel.
            Member(Of ToolStripMenuItem)(st.Station, "mnuToolbarLayouts").PerformClick()
            Assert.True(StandInServer.WaitFor(Function() btn.Owner.Bottom <= tsc.TopToolStripPanel.Height AndAlso Member(Of ToolStrip)(st.Station, "tssWidescreen").Top < btn.Owner.Top, 5))
        End Using
    End Sub

    <Fact>
    Public Sub ThePanelsUnderTheTreeShowWholeWhenOneOpensOrCloses()
        Using st As New StationWithStandIn
            st.StartStation()
            Dim ptz As Control = Member(st.Station, "ptzIntegrated"), search As SearchNode = Member(st.Station, "tcSearchNode"), audio As Control = Member(st.Station, "wpcAudio")
            For i As Integer = 1 To 2
                GetType(SearchNode).GetMethod("picMaxMin_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(search, {search, EventArgs.Empty})
                Assert.True(StandInServer.WaitFor(Function() audio.Bottom = audio.Parent.Height AndAlso search.Bottom = audio.Top AndAlso ptz.Bottom = search.Top, 5), "Search panel click " & i)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' With no joystick attached, the camera panel's joystick box is clear at a start with the
    ''' joystick stored as on, and checking it says that no joystick is found and clears it.
    ''' </summary>
    <Fact>
    Public Sub TheJoystickBoxStaysClearWithNoJoystickAttached()
        Using st As New StationWithStandIn
            VIConfig.VISetConfigureValue("EnableJoystick", "1")
            st.StartStation()
            Dim ptz As Control = Member(st.Station, "ptzIntegrated")
            Dim chkJPTZ As CheckBox = Member(ptz, "chkJPTZ")
            Assert.True(StandInServer.WaitFor(Function() CBool(Member(ptz, "m_bInitialized")), 5))
            Assert.False(chkJPTZ.Checked)

            Dim strShown As String = Nothing
            Dim tmr As New Timer With {.Interval = 200}
            AddHandler tmr.Tick, Sub()
                                     Dim f As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(o) o.GetType.Name = "MessageBoxForm")
                                     If f Is Nothing Then Return
                                     tmr.Stop()
                                     strShown = CStr(Member(f, "msgbox_text"))
                                     f.Close()
                                 End Sub
            tmr.Start()
            chkJPTZ.Checked = True
            tmr.Dispose()
            Assert.Equal("No attached joystick found ", strShown)
            Assert.False(chkJPTZ.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub TheUpgradeComesFromTheServerOfTheNewestVersion()
        Dim lsi9 As New LocalServerItem With {.Server = New Elvivex.LIB.Server With {.Version = "9.5.0.0"}}
        Dim lsi10 As New LocalServerItem With {.Server = New Elvivex.LIB.Server With {.Version = "10.0.0.0"}}
        Using frm As New UpgradeSoftware(New ArrayList From {lsi10, lsi9})
            frm.Show()
            Assert.Equal("10.0.0.0", Member(frm, "txtUpgrade").Text)
            Assert.Same(lsi10, Member(frm, "m_lsi"))
        End Using
    End Sub

    <Fact>
    Public Sub EveryEventTheChannelReceivesGoesIntoTheEventLog()
        Using st As New StationWithStandIn
            st.StartStation()
            Assert.Equal(0, EventsNode.LoadCurrentEvents().Tables(0).Rows.Count)
            st.SendEvent("UpdateAllViewers 0 3")
            Assert.True(StandInServer.WaitFor(Function() EventsNode.LoadCurrentEvents().Tables(0).Rows.Count = 1, 20), "No event reached the log.")
            Assert.Equal("3", EventsNode.LoadCurrentEvents().Tables(0).Rows(0)("Server"))
        End Using
    End Sub
End Class
