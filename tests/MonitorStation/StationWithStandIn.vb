Imports System.IO
Imports System.Net
Imports System.Net.Sockets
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
    Private ReadOnly m_iPort As Integer = FreePort()
    Private m_server As Process
    Public Station As MonitorStation.MonitorStation

    Public Sub New()
        StartServer()
        VIConfig.VISetRegistryValue(REG_KEY, "UseXML", m_strXml)
        VIConfig.SetConfigMode(VIConfig.ConfigSource.XmlFileMode, m_strXml, "MonitorStation")
        Dim opts As New MonitorStationOptions
        opts.AutoLoginUser = "admin"
        opts.AutoLoginPass = "admin"
        opts.EnableAutoLogin = True
        opts.AutoUpgrade = False
        LocalServerItem.SaveLocalServerItems(New ArrayList From {NewLsi()})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Station IsNot Nothing Then CloseStation()
        StopServer()
        VIConfig.VISetRegistryValue(REG_KEY, "UseXML", If(m_strOldXml, String.Empty))
        File.Delete(m_strXml)
    End Sub

    Private Shared Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim iPort As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Return iPort
    End Function

    Public Sub StartServer()
        ' The stand-in is built beside the tests: stubs/ is found above the test's folder.
        Dim dir As DirectoryInfo = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While dir IsNot Nothing AndAlso Not Directory.Exists(Path.Combine(dir.FullName, "stubs", "RecordingServer"))
            dir = dir.Parent
        End While
        Assert.NotNull(dir)
        Dim strExe As String = Path.Combine(dir.FullName, "stubs", "RecordingServer", "bin", "Debug", "net48", "RecordingServer.exe")
        Assert.True(File.Exists(strExe), strExe)
        m_server = Process.Start(New ProcessStartInfo("mono", """" & strExe & """ " & m_iPort) With {.UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
        Dim tEnd As DateTime = DateTime.Now.AddSeconds(20)
        While DateTime.Now < tEnd
            Try
                Using c As New TcpClient("127.0.0.1", m_iPort)
                    m_server.StandardOutput.ReadLine()
                    Return
                End Using
            Catch ex As SocketException
                Threading.Thread.Sleep(200)
            End Try
        End While
        Throw New TimeoutException("The recording server stand-in did not start.")
    End Sub

    Public Sub StopServer()
        If m_server IsNot Nothing AndAlso Not m_server.HasExited Then
            m_server.Kill()
            m_server.WaitForExit()
        End If
    End Sub

    ''' <summary>A server entry of its own for the stand-in, as the station's server list keeps one.</summary>
    Public Function NewLsi() As LocalServerItem
        Return New LocalServerItem With {.IPAddress = "127.0.0.1", .Port = m_iPort, .Name = "Stand-in", .UserName = "admin", .Password = "admin"}
    End Function

    ''' <summary>
    ''' A line on the stand-in's console: it sends the event it names to the event channels open
    ''' to it. The line is given again until the station's channel is there to get it.
    ''' </summary>
    Public Sub SendEvent(ByVal strLine As String)
        Assert.True(WaitFor(Function()
                                m_server.StandardInput.WriteLine(strLine)
                                m_server.StandardInput.Flush()
                                Return m_server.StandardOutput.ReadLine() <> "Sent to 0 event channel(s)."
                            End Function, 30), "No event channel is open.")
    End Sub

    ''' <summary>Shows a new main window and waits until its server is connected with its cameras.</summary>
    Public Function StartStation() As MonitorStation.MonitorStation
        Station = New MonitorStation.MonitorStation
        Station.Show()
        Assert.True(WaitFor(Function() ServerNode() IsNot Nothing AndAlso ServerNode.LSI.Status = LocalServerItem.ConnectionStatus.CONNECTED AndAlso CameraNodes(ServerNode).Count = 3), "The station did not connect.")
        Return Station
    End Function

    Public Sub CloseStation()
        MonitorStation.MonitorStation.m_mOptions.ExitConfirm = False
        Station.Close()
        Station = Nothing
        ' Closing the main window drops the process-wide stream managers and flags the process as
        ' shutting down; a later main window of this process needs them as at the start.
        Elvivex.UI.DataStreamingManager.LocalDataStreamManager = New Elvivex.UI.DataStreamingManager
        GetType(MainLayoutControl).GetField("m_MainDataStreamManager", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).SetValue(Nothing, New DataStreamingManagerMultiThread)
        MonitorStation.MonitorStation.m_bShutDown = False
    End Sub

    ''' <summary>Lets the window's timers run until the condition holds; False after the time.</summary>
    Public Shared Function WaitFor(ByVal cond As Func(Of Boolean), Optional ByVal iSeconds As Integer = 60) As Boolean
        Dim tEnd As DateTime = DateTime.Now.AddSeconds(iSeconds)
        While DateTime.Now < tEnd
            Application.DoEvents()
            If cond() Then Return True
            Threading.Thread.Sleep(100)
        End While
        Return cond()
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
