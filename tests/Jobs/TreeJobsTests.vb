Imports Elvivex.LIB
Imports Elvivex.UI

Namespace Jobs

''' <summary>
''' Jobs started from the main window's tree and its windows, connected to the stand-in.
''' </summary>
<Collection("VIConfig")>
Public Class TreeJobsTests

    ''' <summary>
    ''' Runs Find with the text and the search option; gives the names the results list shows
    ''' (OK takes the first), none when no list was shown.
    ''' </summary>
    Private Shared Function Find(ByVal st As Station, ByVal strText As String, ByVal strOption As String, Optional ByVal strChoose As String = "btnOk") As List(Of String)
        Dim found As New List(Of String)
        st.Answer(Of MonitorStation.SearchResults)(Sub(r)
                                                      found = CType(Member(r, "lvFound"), ListView).Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToList
                                                      CType(Member(r, strChoose), Button).PerformClick()
                                                  End Sub)
        st.Answer(Of MonitorStation.SearchWindow)(Sub(w)
                                                     CType(Member(w, strOption), RadioButton).Checked = True
                                                     Member(w, "txtSearch").Text = strText
                                                     CType(Member(w, "btnSearch"), Button).PerformClick()
                                                 End Sub)
        st.Click("mnuFind")
        st.ForgetAnswers()
        Return found
    End Function

    ''' <summary>
    ''' Find selects the one node whose name holds the text, lists several for the user to choose
    ''' from (an empty field, "lo", a camera IP) and says so when nothing holds it.
    ''' </summary>
    <Fact>
    Public Sub FindSelectsTheNodeFoundListsSeveralAndSaysWhenNoneIs()
        Using st As New Station
            Assert.Empty(Find(st, "Lobby", "rdoCameraName"))
            Assert.Same(st.CameraNode("Lobby Dome"), st.Tree.SelectedNode)
            Assert.Empty(Find(st, "Nowhere", "rdoAll"))
            Assert.EndsWith(" Nowhere", st.Messages.Single)

            Assert.Equal(StationWithStandIn.AllNodes(st.Tree.Nodes).Count, Find(st, "", "rdoAll", "btnCancel").Count)
            Assert.Empty(st.Errors)
            Assert.Superset(New HashSet(Of String) From {"Lobby Dome", "Parking Lot", "Ground Floor"}, Find(st, "lo", "rdoAll", "btnCancel").ToHashSet)
            ' The server's cameras, then those of its facility map.
            Assert.Equal({"Front Door", "Parking Lot", "Lobby Dome", "Front Door", "Parking Lot"}, Find(st, "127.0.0.1", "rdoCameraIP"))
            Assert.Same(st.CameraNode("Front Door"), st.Tree.SelectedNode)
            Assert.Contains("Loading...", Find(st, "Loading", "rdoAll"))
            Assert.Empty(st.Errors)
        End Using
    End Sub

    ''' <summary>The search panel under the tree picks a listed "Loading..." row as its camera.</summary>
    <Fact>
    Public Sub TheSearchPanelPicksALoadingRowAsItsCamera()
        Using st As New Station
            Dim search As Object = Member(st.Form, "tcSearchNode")
            st.Answer(Of MonitorStation.SearchResults)(Sub(r) CType(Member(r, "btnOk"), Button).PerformClick())
            CType(Member(search, "rdoAll"), RadioButton).Checked = True
            Member(search, "txtSearch").Text = "Loading"
            CType(Member(search, "btnSearch"), Button).PerformClick()
            Assert.IsAssignableFrom(Of CameraItem)(st.Tree.SelectedNode)
            Assert.Empty(st.Errors)
        End Using
    End Sub

    ''' <summary>
    ''' Live window of a camera shows that camera; of a server, all its cameras; of a layout, the
    ''' layout's cameras.
    ''' </summary>
    <Fact>
    Public Sub LiveWindowsShowTheCameraTheServerAndTheLayout()
        Using st As New Station
            Dim layoutNode As TreeNode = st.ServerNode.Nodes.Cast(Of TreeNode).First(Function(tn) CStr(tn.Tag) = LayoutsTreeNode.NODE_TAG).Nodes(0)
            Dim shown As New List(Of Integer())
            For Each pair In {Tuple.Create("mnuCameraLiveWindow", st.CameraNode("Lobby Dome")), Tuple.Create("mnuServerLiveWindow", CType(st.ServerNode, TreeNode)), Tuple.Create("mnuLayoutLiveWindow", layoutNode)}
                st.SelectNode(pair.Item2)
                st.Click(pair.Item1)
                Dim lw As LiveWindowEx = st.Opened(Of LiveWindowEx)()
                Station.Until(Function() Member(lw, "m_CurrentVIUniversalLayout") IsNot Nothing)
                shown.Add(Station.LayoutCameras(Member(lw, "m_CurrentVIUniversalLayout")).OrderBy(Function(i) i).ToArray)
                lw.Close()
            Next
            Assert.Equal("All Cameras", layoutNode.Text)
            Assert.Equal({New Integer() {3}, New Integer() {1, 2, 3}, New Integer() {1, 2, 3}}, shown)
            Assert.Empty(st.Errors)
        End Using
    End Sub

    ''' <summary>
    ''' The layout view without server names gives each layout the server that holds it, also when
    ''' a second server numbers its layout alike.
    ''' </summary>
    <Fact>
    Public Sub TheLayoutViewGivesEachLayoutTheServerThatHoldsIt()
        Using st As New Station, tv As New TreeView
            Dim second As New LocalServerItem With {.Name = "Second"}
            second.LayoutArray.Add(New LayoutClass With {.LayoutID = CType(st.Lsi.LayoutArray(0), LayoutClass).LayoutID, .Name = "Second's layout"})
            Dim mode As MonitorStation.MainTreeControl.TreeControlMode = MonitorStation.MainTreeControl.StartupMode
            MonitorStation.MainTreeControl.LoadLayoutNodes(tv, New ArrayList From {st.Lsi, second}, New Label)
            MonitorStation.MainTreeControl.StartupMode = mode
            Assert.Same(second, tv.Nodes.OfType(Of LayoutElementTreeNode).Single(Function(n) n.Text = "Second's layout").LSI)
        End Using
    End Sub

End Class

End Namespace
