Imports System.IO
Imports System.Reflection
Imports Elvivex.LIB
Imports Elvivex.UI
Imports MonitorStation

' The program's main window, logged in automatically to the recording server stand-in, as
' MonitorStationStartupTests opens it. VIConfig is process-wide, hence the collection.
<Collection("VIConfig")>
Public Class MainWindowTests
    Implements IDisposable

    Private Const REG_KEY As String = "Software\Elvivex\MonitorStation"
    Private ReadOnly m_strXml As String = Path.Combine(Path.GetTempPath, "mainwindow-" & Guid.NewGuid.ToString("N") & ".xml")
    Private ReadOnly m_strOldXml As String = VIConfig.VIGetRegistryValue(REG_KEY, "UseXML")
    Private ReadOnly m_Server As New StandInServer
    Private ReadOnly m_frm As MonitorStation.MonitorStation

    Public Sub New()
        VIConfig.VISetRegistryValue(REG_KEY, "UseXML", m_strXml)
        VIConfig.SetConfigMode(VIConfig.ConfigSource.XmlFileMode, m_strXml, "MonitorStation")
        Dim opts As New MonitorStationOptions
        opts.AutoLoginUser = "admin"
        opts.AutoLoginPass = "admin"
        opts.EnableAutoLogin = True
        opts.AutoUpgrade = False
        LocalServerItem.SaveLocalServerItems(New ArrayList From {m_Server.NewLsi()})
        ' A main window closed by an earlier test left the shut-down flag set.
        MonitorStation.MonitorStation.m_bShutDown = False
        m_frm = New MonitorStation.MonitorStation
        m_frm.Show()
        Assert.True(StandInServer.WaitFor(Function() ServerNode() IsNot Nothing AndAlso ServerNode().LSI.Status = LocalServerItem.ConnectionStatus.CONNECTED AndAlso ServerNode().Nodes.Count >= 3, 60))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f IsNot m_frm Then f.Close()
        Next
        MonitorStation.MonitorStation.m_mOptions.ExitConfirm = False
        m_frm.Close()
        m_Server.Dispose()
        VIConfig.VISetRegistryValue(REG_KEY, "UseXML", If(m_strOldXml, String.Empty))
        File.Delete(m_strXml)
        ' Closing the main window drops the process-wide stream managers; later tests need them.
        DataStreamingManager.LocalDataStreamManager = New DataStreamingManager
        GetType(MainLayoutControl).GetField("m_MainDataStreamManager", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, New DataStreamingManagerMultiThread)
    End Sub

    Private Function Find(Of T As Control)(ByVal strName As String) As T
        Return CType(m_frm.Controls.Find(strName, True)(0), T)
    End Function

    Private Function ServerNode() As ServerItem
        For Each tn As TreeNode In Find(Of TreeView)("tvNetwork").Nodes
            If CStr(tn.Tag) = ServersTreeNode.NODE_TAG AndAlso tn.Nodes.Count > 0 Then Return TryCast(tn.Nodes(0), ServerItem)
        Next
        Return Nothing
    End Function

    Private Function AllNodes(ByVal nodes As TreeNodeCollection) As IEnumerable(Of TreeNode)
        Return nodes.Cast(Of TreeNode).SelectMany(Function(tn) {tn}.Concat(AllNodes(tn.Nodes)))
    End Function

    ' The main window's menu items are the designer's, not public.
    Private Function MenuItem(ByVal strName As String) As ToolStripMenuItem
        Return CType(m_frm.GetType().GetProperty(strName, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(m_frm, Nothing), ToolStripMenuItem)
    End Function

    <Fact>
    Public Sub ACameraSentToAllUsersOpensInALiveWindow()
        Assert.True(m_Server.WaitForEventChannel(), "no event channel")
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

    <Fact>
    Public Sub ViewCamerasOfAMapShowsEachOfItsCamerasInTheGrid()
        Dim tnMap As FacilityMapNode = AllNodes(Find(Of TreeView)("tvNetwork").Nodes).OfType(Of FacilityMapNode).First()
        Dim count As Integer = tnMap.FacilityMap.FacilityMapItems.Cast(Of FacilityMapItem).Count(Function(i) i.LinkType = VITypes.FacilityMapItemTypes.Camera)
        m_frm.GetType().GetField("m_tnCurrent", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(m_frm, tnMap)
        MenuItem("mnuFMViewCameras").PerformClick()

        Dim cells As List(Of Rectangle) = Find(Of Control)("pnlFront").Controls.Cast(Of Control).Where(Function(c) c.Name.StartsWith("lblDisplayCtrl_")).Select(Function(c) c.Bounds).ToList()
        Assert.Equal(2, count)
        Assert.Equal(count, cells.Count)
        Assert.False(cells(0).IntersectsWith(cells(1)))
    End Sub

End Class
