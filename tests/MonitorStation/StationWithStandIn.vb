Imports System.IO
Imports Elvivex.LIB
Imports Elvivex.UI
Imports MonitorStation

''' <summary>
''' The recording server stand-in of stubs/ on a free port of this machine, and a station whose
''' options, in a configuration file of its own, log in automatically and list the stand-in as
''' their server. The station's main window is started the way the program starts it.
''' </summary>
Friend Class StationWithStandIn
    Implements IDisposable

    Private Const REG_KEY As String = "Software\Elvivex\MonitorStation"
    Private ReadOnly m_strXml As String = Path.Combine(Path.GetTempPath, "monitorstation-" & Guid.NewGuid.ToString("N") & ".xml")
    Private ReadOnly m_strOldXml As String = VIConfig.VIGetRegistryValue(REG_KEY, "UseXML")
    Public ReadOnly Server As New StandInServer
    Public Station As MonitorStation.MonitorStation

    Public Sub New()
        VIConfig.VISetRegistryValue(REG_KEY, "UseXML", m_strXml)
        VIConfig.SetConfigMode(VIConfig.ConfigSource.XmlFileMode, m_strXml, "MonitorStation")
        ' The options save each value as it is set.
        With New MonitorStationOptions
            .AutoLoginUser = "admin" : .AutoLoginPass = "admin" : .EnableAutoLogin = True : .AutoUpgrade = False
        End With
        LocalServerItem.SaveLocalServerItems(New ArrayList From {Server.NewLsi()})
    End Sub

    ''' <summary>Closes the windows still open, the main window last, and stops the stand-in.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Station IsNot Nothing Then
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
                If f IsNot Station Then f.Close()
            Next
            CloseStation()
        End If
        Server.Dispose()
        VIConfig.VISetRegistryValue(REG_KEY, "UseXML", If(m_strOldXml, String.Empty))
        File.Delete(m_strXml)
    End Sub

    ''' <summary>
    ''' A line on the stand-in's console: it sends the event it names to the event channels open
    ''' to it. The line is given again until the station's channel is there to get it.
    ''' </summary>
    Public Sub SendEvent(ByVal strLine As String)
        Assert.True(Server.SendEvent(strLine), "No event channel is open.")
    End Sub

    ''' <summary>
    ''' Shows a new main window in the process-wide state a new process has; True once its server
    ''' is connected with its cameras.
    ''' </summary>
    Public Function ShowStation() As Boolean
        ResetProcessState()
        Station = New MonitorStation.MonitorStation
        Station.Show()
        Return StandInServer.WaitFor(Function() ServerNode() IsNot Nothing AndAlso ServerNode.LSI.Status = LocalServerItem.ConnectionStatus.CONNECTED AndAlso CameraNodes(ServerNode).Count = 3, 60)
    End Function

    ''' <summary>Shows a new main window and waits until its server is connected with its cameras.</summary>
    Public Function StartStation() As MonitorStation.MonitorStation
        Assert.True(ShowStation(), "The station did not connect.")
        Return Station
    End Function

    Public Sub CloseStation()
        MonitorStation.MonitorStation.m_mOptions.ExitConfirm = False
        Station.Close()
        Station = Nothing
        ResetProcessState()
    End Sub

    ''' <summary>
    ''' The main window's process-wide state as a new process has it. Closing a main window drops
    ''' the stream managers and flags the process as shutting down; other tests leave a layout.
    ''' </summary>
    Public Shared Sub ResetProcessState()
        Elvivex.UI.DataStreamingManager.LocalDataStreamManager = New Elvivex.UI.DataStreamingManager
        MonitorStation.MonitorStation.m_bShutDown = False
        MainLayoutControl.m_iLastSelectedServerID = 0
        Dim t As Type = GetType(MainLayoutControl)
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic
        t.GetField("m_MainDataStreamManager", flags).SetValue(Nothing, New DataStreamingManagerMultiThread)
        t.GetField("m_CurrentVIUniversalLayout", flags).SetValue(Nothing, Nothing)
        t.GetField("m_tmpVIUniversalLayout", flags).SetValue(Nothing, Nothing)
        t.GetField("m_bPaused", flags).SetValue(Nothing, False)
        ' The event viewers' motion thread ends with the main window; the next window's viewer starts it anew.
        Dim tracker As Type = GetType(CameraMotionDetectionTracker)
        tracker.GetField("m_iCountClients", flags).SetValue(Nothing, 0)
        CType(tracker.GetField("m_CallingThread", flags).GetValue(Nothing), Threading.Thread)?.Join(2000)
    End Sub

    ''' <summary>Makes the node the one the tree's menus act on, as a click on it does.</summary>
    Public Sub SelectNode(ByVal tn As TreeNode)
        GetType(MonitorStation.MonitorStation).GetField("m_tnCurrent", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(Station, tn)
        Tree.SelectedNode = tn
    End Sub

    ''' <summary>The nodes and all the nodes under them.</summary>
    Public Shared Function AllNodes(ByVal nodes As TreeNodeCollection) As IEnumerable(Of TreeNode)
        Return nodes.Cast(Of TreeNode).SelectMany(Function(tn) {tn}.Concat(AllNodes(tn.Nodes)))
    End Function

    Public Function Tree() As TreeView
        Return CType(Station.Controls.Find("tvNetwork", True)(0), TreeView)
    End Function

    ''' <summary>The stand-in's node under the servers node of the tree.</summary>
    Public Function ServerNode() As ServerItem
        For Each tn As TreeNode In Tree.Nodes
            If CStr(tn.Tag) = ServersTreeNode.NODE_TAG AndAlso tn.Nodes.Count > 0 Then Return TryCast(tn.Nodes(0), ServerItem)
        Next
        Return Nothing
    End Function

    Public Shared Function CameraNodes(ByVal tnServer As TreeNode) As List(Of CameraItem)
        Dim lst As New List(Of CameraItem)
        For Each tn As TreeNode In tnServer.Nodes
            If CStr(tn.Tag) = CameraItem.NODE_TAG Then lst.Add(CType(tn, CameraItem))
        Next
        Return lst
    End Function
End Class
