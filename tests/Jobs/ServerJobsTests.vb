Imports Elvivex.LIB
Imports Elvivex.UI

Namespace Jobs

''' <summary>
''' Jobs on the station's servers, from the main window connected to the stand-in.
''' </summary>
<Collection("VIConfig")>
Public Class ServerJobsTests

    ''' <summary>
    ''' Servers > Add/Remove: a server needs an address, may stand in the list once, and OK puts an
    ''' added server into the tree and takes a removed one out of it.
    ''' </summary>
    <Fact>
    Public Sub AddRemoveServersChecksTheAddressAndDuplicatesAndChangesTheTree()
        Using st As New Station
            Dim tnServers As TreeNode = st.ServerNode.Parent
            st.Click("mnuServers_AddRemove")
            Dim dlg As MonitorStation.ServerSetupSingleForm = st.Opened(Of MonitorStation.ServerSetupSingleForm)()
            Dim tab As ServersOverviewTab = Application.OpenForms.OfType(Of ServersOverviewTab).Single
            Dim lv As ListView = Member(Of ListView)(tab, "lvServers")
            Dim btnAdd As Button = Member(Of Button)(tab, "btnAdd")
            Assert.Equal(1, lv.Items.Count)

            btnAdd.PerformClick()
            Member(Of TextBox)(tab, "txtAddress").Text = "127.0.0.1"
            Member(Of NumericUpDown)(tab, "numPort").Value = st.Server.Port
            btnAdd.PerformClick()
            Station.Pump(300)
            Assert.Equal(New String() {"Enter the server's IP address and port.", "This server is in the list already."}, st.Messages.ToArray)

            Member(Of TextBox)(tab, "txtName").Text = "Second"
            Member(Of TextBox)(tab, "txtAddress").Text = "127.0.0.2"
            btnAdd.PerformClick()
            lv.Items(0).Selected = True
            Member(Of Button)(tab, "btnRemove").PerformClick()
            Assert.Equal(New String() {"Second"}, lv.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray)
            Member(Of Button)(dlg, "btnOK").PerformClick()

            Dim names As String() = tnServers.Nodes.Cast(Of TreeNode).Select(Function(tn) tn.Text).ToArray
            Assert.Equal(1, names.Length)
            Assert.Contains("Second", names(0))
            Assert.Equal("127.0.0.2", LocalServerItem.GetLocalServerItems.Cast(Of LocalServerItem).Single.IPAddress)
        End Using
    End Sub

    ''' <summary>
    ''' Servers' status lists the stand-in's cameras live and writes them into its HTML report; the
    ''' load balancing lists the server's cameras; the one-server status shows the cameras in use.
    ''' </summary>
    <Fact>
    Public Sub ServerStatusListsTheCamerasAndWritesThemIntoTheReport()
        Using st As New Station
            Dim strFile As String = IO.Path.Combine(IO.Path.GetTempPath, "status-" & Guid.NewGuid.ToString("N") & ".htm")
            st.Click("mnuServersStatus")
            Dim ss As MonitorStation.ServerStatusUIEx = st.Opened(Of MonitorStation.ServerStatusUIEx)()
            Station.Until(Function() Member(Of ListView)(ss, "lvStatus").Items.Count = 3)
            Assert.Equal(New String() {"Front Door", "Lobby Dome", "Parking Lot"}, Member(Of ListView)(ss, "lvStatus").Items.Cast(Of ListViewItem).Select(Function(i) i.Text).OrderBy(Function(x) x).ToArray)
            st.FileAnswer = strFile
            Member(Of Button)(ss, "btnReport").PerformClick()
            Dim strHtml As String = IO.File.ReadAllText(strFile)
            IO.File.Delete(strFile)
            Assert.StartsWith("<!DOCTYPE html>", strHtml)
            Assert.Contains("<td>Lobby Dome</td>", strHtml)

            st.Click("mnuLoadBalancing")
            Dim lb As LoadBalancing = st.Opened(Of LoadBalancing)()
            Dim row As ListViewItem = Member(Of ListView)(lb, "lvServers").Items(0)
            Assert.Equal({st.Lsi.Name, "3"}, {row.Text, row.SubItems(1).Text})

            st.Click("mnuStatusOfServers")
            Dim one As MonitorStation.ServerStatusUI = st.Opened(Of MonitorStation.ServerStatusUI)()
            Assert.Equal(3, Member(Of DataGridView)(one, "dgCameras").Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
            Assert.Equal("3", Member(Of TextBox)(one, "txtTotal").Text)
        End Using
    End Sub

    ''' <summary>
    ''' Servers' status with a camera of the server that the station's list of it lacks: Storage
    ''' still lists the other cameras, Reboot with that camera's live row selected sends nothing,
    ''' and a double click on a row finds its camera in the tree whatever node shows first.
    ''' </summary>
    <Fact>
    Public Sub ServerStatusGoesPastACameraTheStationDoesNotKnowAndFindsCamerasInAScrolledTree()
        Using st As New Station
            MonitorStation.MonitorStation.m_mOptions.RebootOption = True
            Dim camGone As Camera = st.Lsi.Server.Cameras(0)
            st.Lsi.Server.Cameras.Remove(camGone.CameraID)
            st.Click("mnuServersStatus")
            Dim ss As MonitorStation.ServerStatusUIEx = st.Opened(Of MonitorStation.ServerStatusUIEx)()
            Dim lvStatus As ListView = Member(Of ListView)(ss, "lvStatus")
            Station.Until(Function() lvStatus.Items.Count = 3)

            Dim tabMain As TabControl = Member(Of TabControl)(ss, "tabMain")
            tabMain.SelectedTab = Member(Of TabPage)(ss, "tabStorage")
            Dim names As String() = st.Lsi.Server.Cameras.Cast(Of Camera).Select(Function(c) c.CameraName).OrderBy(Function(x) x).ToArray
            Assert.Equal(names, Member(Of ListView)(ss, "lvStorage").Items.Cast(Of ListViewItem).Select(Function(i) i.Text).OrderBy(Function(x) x).ToArray)

            tabMain.SelectedTab = Member(Of TabPage)(ss, "tabLive")
            lvStatus.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = camGone.CameraName).Selected = True
            Station.Press(ss, "btnReboot")
            Assert.Equal({Station.Resource("RebootSent") & "1 " & Station.Resource("Camera") & "(s)"}, st.Messages.ToArray)

            ' The tree scrolled down to its last nodes, as a short window shows it.
            st.Tree.Height = 40
            st.Tree.Nodes(st.Tree.Nodes.Count - 1).EnsureVisible()
            Station.Pump(200)
            lvStatus.SelectedItems.Clear()
            lvStatus.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = names(0)).Selected = True
            GetType(MonitorStation.ServerStatusUIEx).GetMethod("lvStatus_DoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(ss, New Object() {lvStatus, EventArgs.Empty})
            Assert.Same(st.CameraNode(names(0)), st.Tree.SelectedNode)
        End Using
    End Sub

    ''' <summary>
    ''' A server group made from the tree holds the server, comes back as the tree loads it, and a
    ''' local user of the station is added in that group; the name Administrator is refused.
    ''' </summary>
    <Fact>
    Public Sub ServerGroupHoldsItsServerAndALocalUserJoinsIt()
        Using st As New Station
            st.Answer(Of MonitorStation.GroupsAddNew)(Sub(g)
                                                         Member(Of TextBox)(g, "txtGroupName").Text = "North"
                                                         Member(Of CheckedListBox)(g, "clbServers").SetItemChecked(0, True)
                                                         Member(Of Button)(g, "btnOK").PerformClick()
                                                     End Sub)
            st.Click("mnuAddGroup")
            Dim sgn As TreeNode = st.Tree.Nodes.Cast(Of TreeNode).Single(Function(tn) CStr(tn.Tag) = MonitorStation.ServersGroupNode.NODE_TAG)
            Assert.Equal("North", sgn.Text)
            Assert.Equal(1, sgn.Nodes.Count)
            Assert.Contains("North", MonitorStation.ServersGroupNode.GetServersGroups().Cast(Of String))
            Assert.True(New MonitorStation.ServersGroupNode("North").IsServerInList(st.Lsi.Name))
            st.Answer(Of MonitorStation.GroupsAddNew)(Sub(g) Member(Of Button)(g, "btnOK").PerformClick())
            st.SelectNode(sgn)
            st.Click("mnuGroupProperties")
            Assert.Single(CStr(VIConfig.VIGetConfigureValue("GroupInfoNorth")).Split(";"c))

            st.Click("mnuUsers")
            Dim users As MonitorStation.MonitorUsers = st.Opened(Of MonitorStation.MonitorUsers)()
            Dim iBefore As Integer = MonitorStation.MonitorStation.m_mOptions.Users.Count
            For Each strName As String In {"Administrator", "guard"}
                st.Answer(Of MonitorStation.NewMonitorUser)(Sub(u)
                                                               Member(Of TextBox)(u, "txtUser").Text = strName
                                                               Member(Of TextBox)(u, "txtPassword").Text = "pw"
                                                               Member(Of CheckedListBox)(u, "clbGroups").SetItemChecked(0, True)
                                                               Member(Of Button)(u, "btnOK").PerformClick()
                                                           End Sub)
                Member(Of Button)(users, "btnAdd").PerformClick()
            Next
            Dim rows = Member(Of DataGridView)(users, "dgUsers").Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList
            Assert.Equal({"guard", "North"}, {CStr(rows.Last.Cells(0).Value), CStr(rows.Last.Cells(1).Value)})
            Assert.Equal(iBefore + 1, rows.Count)
            Assert.Single(st.Messages)
        End Using
    End Sub

    ''' <summary>
    ''' The properties of a local user of the station changed and confirmed with OK are the ones the
    ''' users window shows when it is opened again.
    ''' </summary>
    <Fact>
    Public Sub ALocalUsersChangedPropertiesAreKept()
        Using st As New Station
            st.Click("mnuUsers")
            Dim users As MonitorStation.MonitorUsers = st.Opened(Of MonitorStation.MonitorUsers)()
            Member(Of DataGridView)(users, "dgUsers").ClearSelection()
            Station.Rows(Member(users, "dgUsers")).Single(Function(r) CStr(r.Cells("clmUser").Value) = "Guest").Selected = True
            st.Answer(Of MonitorStation.NewMonitorUser)(Sub(u)
                                                           Member(Of TextBox)(u, "txtPassword").Text = "pw"
                                                           Member(Of CheckBox)(u, "chkAdmin").Checked = True
                                                           Member(Of Button)(u, "btnOK").PerformClick()
                                                       End Sub)
            Station.Press(users, "btnProperties")
            users.Close()

            st.Click("mnuUsers")
            users = st.Opened(Of MonitorStation.MonitorUsers)()
            Dim row As DataGridViewRow = Station.Rows(Member(users, "dgUsers")).Single(Function(r) CStr(r.Cells("clmUser").Value) = "Guest")
            Assert.Equal({"pw", "True"}, {CStr(row.Cells("clmPassword").Value), CStr(row.Cells("clmAdmin").Value)})
            ' The password column shows the password's text, the value its cells hold.
            Dim cell As DataGridViewCell = row.Cells("clmPassword")
            Assert.IsType(cell.FormattedValueType, cell.FormattedValue)
            Assert.Empty(st.Messages)
        End Using
    End Sub

End Class

End Namespace
