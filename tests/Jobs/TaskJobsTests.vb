Imports Elvivex.LIB
Imports Elvivex.UI

Namespace Jobs

''' <summary>
''' Guard tours, task buttons and sending to other users, from the main window connected to the
''' stand-in.
''' </summary>
<Collection("VIConfig")>
Public Class TaskJobsTests

    ''' <summary>
    ''' Run guard tour asks for a tour when none is chosen and runs the chosen one in its window;
    ''' the guard tour report offers the server's tours and writes its report.
    ''' </summary>
    <Fact>
    Public Sub GuardTourRunsTheChosenTourAndTheReportShowsIt()
        Using st As New Station
            st.Click("mnuRunGuardTour")
            Dim launcher As GuardTourLauncher = st.Opened(Of GuardTourLauncher)()
            Dim grid As DataGridView = CType(Member(launcher, "gridGuardTours"), DataGridView)
            Station.Until(Function() grid.Rows.Count > 0)
            Assert.Equal("Evening Round", CType(grid.Rows(0).DataBoundItem, ClientTask).Name)
            grid.ClearSelection()
            Station.Press(launcher, "btnRunTours")
            Station.Until(Function() st.Messages.Count = 1)
            Assert.Equal("Please select a Guard Tour.", st.Messages.Single)

            grid.Rows(0).Selected = True
            Station.Press(launcher, "btnRunTours")
            Dim tour As GuardTourForm = st.Opened(Of GuardTourForm)()
            Assert.Single(st.Messages)
            For Each strButton As String In {"btnNext", "btnFinish"}
                CType(Member(tour, "txtNotes"), TextBox).Text = strButton & " seen"
                Station.Press(tour, strButton)
            Next
            Station.Until(Function() st.Messages.Count = 2)

            st.Click("mnuGuardTourReport")
            Dim report As GuardTourReport = st.Opened(Of GuardTourReport)()
            Dim tours As ComboBox = CType(Member(report, "cboGuardTourName"), ComboBox)
            Assert.Equal({"All", "Evening Round"}, tours.Items.Cast(Of ClientTask).Select(Function(t) t.Name))
            Station.Press(report, "btnViewReport")
            Assert.Contains("Tour Name: Evening Round", CType(Member(report, "txtReport"), RichTextBox).Text)
            Assert.Contains("Camera: Parking Lot" & vbLf & "Notes: btnFinish seen", CType(Member(report, "txtReport"), RichTextBox).Text)
        End Using
    End Sub

    ''' <summary>
    ''' The tours the server asks for are queued for the user and listed to begin; a tour with no
    ''' cameras among them is passed over.
    ''' </summary>
    <Fact>
    Public Sub GuardToursTheServerAsksForAreListedToBegin()
        Using st As New Station
            CommandChannelCommands.UpdateClientTask(New ClientTask With {.ServerID = 1, .Name = "Roof Check"}, st.Lsi)
            st.SendEvent("RequestClientTaskUI 0 0 0 |2,1")
            Assert.NotNull(st.Opened(Of ClientTaskRequest)())
            Assert.Equal({"Evening Round"}, st.Lsi.ClientTasksQueue.Select(Function(q) q.Name))
        End Using
    End Sub

    ''' <summary>The setup's guard tour tab lists each tour with its times and schedule type.</summary>
    <Fact>
    Public Sub TheGuardTourTabShowsEachToursScheduleType()
        Using st As New Station, tab As New ClientTaskOverviewTab(New ArrayList({st.Lsi}))
            tab.Show()
            Dim grid As DataGridView = CType(Member(tab, "gridTasks"), DataGridView)
            Station.Until(Function() grid.Rows.Count > 0)
            Assert.Equal({"Name", "Start Time", "End Time", "Schedule Type"}, grid.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).Select(Function(c) c.HeaderText))
        End Using
    End Sub

    ''' <summary>
    ''' The server's task buttons show under its task buttons node; a press starts the button's
    ''' task on the server.
    ''' </summary>
    <Fact>
    Public Sub TaskButtonsOfTheServerShowInTheTreeAndStartTheirTask()
        Using st As New Station
            Dim buttons As Func(Of IEnumerable(Of TreeNode)) = Function() st.ServerNode.Nodes.Cast(Of TreeNode).Where(Function(tn) CStr(tn.Tag) = "TASKBUTTONS_NODE").SelectMany(Function(tn) tn.Nodes.Cast(Of TreeNode))
            Station.Until(Function() buttons().Any)
            buttons().OfType(Of TaskButtonNode).First.PulseTaskButton()
            Assert.True(Station.Until(Function() st.Server.ConsoleLines.Contains("Task 1 started by task button Open Gate")))
        End Using
    End Sub

    ''' <summary>
    ''' A camera sent to a user, a camera sent to a group and a layout sent to everyone reach the
    ''' server as events naming them.
    ''' </summary>
    <Fact>
    Public Sub CameraOrLayoutSentToAUserOrGroupReachesTheServer()
        Using st As New Station, srv As New UI.FakeRecordingServer
            Dim layoutNode As TreeNode = st.ServerNode.Nodes.Cast(Of TreeNode).First(Function(tn) CStr(tn.Tag) = LayoutsTreeNode.NODE_TAG).Nodes(0)
            st.Lsi.Port = srv.Port
            st.SelectNode(st.CameraNode("Parking Lot"))
            st.Click("mnuSendCamera")
            Dim toUser As SendToUser = st.Opened(Of SendToUser)()
            Dim users As CheckedListBox = CType(Member(toUser, "chkUsers"), CheckedListBox)
            CType(Member(toUser, "chkAll"), CheckBox).Checked = False
            users.SetItemChecked(users.Items.IndexOf("operator"), True)
            Station.Press(toUser, "btnOk")

            st.Click("mnuSendToGroup")
            Dim toGroup As SendToGroup = st.Opened(Of SendToGroup)()
            Dim groups As CheckedListBox = CType(Member(toGroup, "chkGroups"), CheckedListBox)
            CType(Member(toGroup, "chkAll"), CheckBox).Checked = False
            groups.SetItemChecked(groups.Items.IndexOf("Operators"), True)
            Station.Press(toGroup, "btnOk")

            st.SelectNode(layoutNode)
            st.Click("mnuSendLayoutToUser")
            Dim layoutToAll As SendToUser = st.Opened(Of SendToUser)()
            CType(Member(layoutToAll, "chkAll"), CheckBox).Checked = True
            Station.Press(layoutToAll, "btnOk")

            Station.Until(Function() srv.Received(VITypes.CommandCodes.SystemEvents_SendEvent).Count = 3)
            Dim sent As String() = srv.Received(VITypes.CommandCodes.SystemEvents_SendEvent).Select(Function(r) CType(r.Payload, ServerEventItem)).
                Select(Function(e) e.GetEvent.ToString & " " & e.iData1 & " " & e.iData2 & " " & e.iData3 & " " & e.strData1).ToArray
            Dim iLayoutID As Integer = CType(layoutNode, LayoutElementTreeNode).NodeLayout.LayoutID
            Assert.Equal({ServerEventItem.EventType.USERS_CAMERA.ToString & " 1 2 0 operator",
                          ServerEventItem.EventType.USERS_CAMERA.ToString & " 2 2 0 Operators",
                          ServerEventItem.EventType.USERS_LAYOUT.ToString & " 1 " & iLayoutID & " 1 "}, sent)
        End Using
    End Sub

End Class

End Namespace
