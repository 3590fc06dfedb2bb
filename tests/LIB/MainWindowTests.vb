Imports Elvivex.LIB
Imports Elvivex.UI
Imports MonitorStation

' The program's main window, logged in automatically to the recording server stand-in, as
' MonitorStationStartupTests opens it. VIConfig is process-wide, hence the collection.
<Collection("VIConfig")>
Public Class MainWindowTests
    Implements IDisposable

    Private ReadOnly m_st As New StationWithStandIn
    Private ReadOnly m_frm As MonitorStation.MonitorStation = m_st.StartStation()

    Public Sub Dispose() Implements IDisposable.Dispose
        m_st.Dispose()
    End Sub

    Private Function Find(Of T As Control)(ByVal strName As String) As T
        Return CType(m_frm.Controls.Find(strName, True)(0), T)
    End Function

    <Fact>
    Public Sub ACameraSentToAllUsersOpensInALiveWindow()
        Assert.True(m_st.Server.WaitForEventChannel(), "no event channel")
        Using dlg As New SendToUser(MainLayoutControl.m_aryLsi)
            dlg.CameraID = 2
            dlg.Show()
            CType(dlg.Controls.Find("chkAll", True)(0), CheckBox).Checked = True
            CType(dlg.Controls.Find("btnOk", True)(0), Button).PerformClick()
        End Using
        Assert.True(StandInServer.WaitFor(Function() Application.OpenForms.OfType(Of LiveWindowEx).Any(Function(w) w.CameraID = 2)))
    End Sub

    <Fact>
    Public Sub TheFullScreenButtonBringsTheWindowBack()
        Dim tsc As Control = Find(Of Control)("tscMainToolsStripContainer")
        Dim pnlFront As Control = Find(Of Control)("pnlFront")
        m_frm.ToggleFullScreenMode()
        Assert.False(tsc.Visible)
        Dim btn As Button = m_frm.Controls.OfType(Of Button).Single()
        Assert.True(btn.Visible AndAlso m_frm.ClientRectangle.Contains(btn.Bounds))

        btn.PerformClick()
        Application.DoEvents()
        Assert.True(tsc.Visible)
        Assert.Equal(FormBorderStyle.Sizable, m_frm.FormBorderStyle)
        Assert.Equal("pnlMain", pnlFront.Parent.Name)
        Assert.Empty(m_frm.Controls.OfType(Of Button))
        ' Full screen starts again from the menu.
        m_frm.ToggleFullScreenMode()
        Assert.False(tsc.Visible)
    End Sub

    ' The map under the top facility map node, and the one under the server's facility maps node.
    <Theory, InlineData(False), InlineData(True)>
    Public Sub ViewCamerasOfAMapShowsEachOfItsCamerasInTheGrid(ByVal bServerMap As Boolean)
        Dim tnMap As FacilityMapNode = StationWithStandIn.AllNodes(If(bServerMap, m_st.ServerNode.Nodes, m_st.Tree.Nodes)).OfType(Of FacilityMapNode).Last()
        Dim count As Integer = tnMap.FacilityMap.FacilityMapItems.Cast(Of FacilityMapItem).Count(Function(i) i.LinkType = VITypes.FacilityMapItemTypes.Camera)
        m_st.SelectNode(tnMap)
        CType(Member(m_frm, "mnuFMViewCameras"), ToolStripMenuItem).PerformClick()

        Dim cells As List(Of Rectangle) = Find(Of Control)("pnlFront").Controls.Cast(Of Control).Where(Function(c) c.Name.StartsWith("lblDisplayCtrl_")).Select(Function(c) c.Bounds).ToList()
        Assert.Equal(2, count)
        Assert.Equal(count, cells.Count)
        Assert.False(cells(0).IntersectsWith(cells(1)))
    End Sub

End Class
