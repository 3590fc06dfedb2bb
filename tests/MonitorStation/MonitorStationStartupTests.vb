Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports Elvivex.LIB
Imports Elvivex.UI
Imports MonitorStation

' Starts the program's main window the way its Load does, against the recording server stand-in
' of stubs/ on a free port of this machine. VIConfig is process-wide, hence the collection.
<Collection("VIConfig")>
Public Class MonitorStationStartupTests
    Implements IDisposable

    Private Const REG_KEY As String = "Software\Elvivex\MonitorStation"
    Private ReadOnly m_strXml As String = Path.Combine(Path.GetTempPath, "monitorstation-start-" & Guid.NewGuid.ToString("N") & ".xml")
    Private ReadOnly m_strOldXml As String = VIConfig.VIGetRegistryValue(REG_KEY, "UseXML")
    Private m_server As Process

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_server IsNot Nothing AndAlso Not m_server.HasExited Then m_server.Kill()
        VIConfig.VISetRegistryValue(REG_KEY, "UseXML", If(m_strOldXml, String.Empty))
        File.Delete(m_strXml)
        ' Closing the main window drops the process-wide stream manager; later tests need one.
        Elvivex.UI.DataStreamingManager.LocalDataStreamManager = New Elvivex.UI.DataStreamingManager
    End Sub

    Private Shared Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim iPort As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Return iPort
    End Function

    Private Sub StartStandIn(ByVal iPort As Integer)
        ' The stand-in is built beside the tests: stubs/ is found above the test's folder.
        Dim dir As DirectoryInfo = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While dir IsNot Nothing AndAlso Not Directory.Exists(Path.Combine(dir.FullName, "stubs", "RecordingServer"))
            dir = dir.Parent
        End While
        Assert.NotNull(dir)
        Dim strExe As String = Path.Combine(dir.FullName, "stubs", "RecordingServer", "bin", "Debug", "net48", "RecordingServer.exe")
        Assert.True(File.Exists(strExe), strExe)
        m_server = Process.Start(New ProcessStartInfo("mono", """" & strExe & """ " & iPort) With {.UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
        Dim tEnd As DateTime = DateTime.Now.AddSeconds(20)
        While DateTime.Now < tEnd
            Try
                Using c As New TcpClient("127.0.0.1", iPort)
                    Return
                End Using
            Catch ex As SocketException
                Threading.Thread.Sleep(200)
            End Try
        End While
        Throw New TimeoutException("The recording server stand-in did not start.")
    End Sub

    ''' <summary>
    ''' A station whose options log in automatically and that lists the stand-in as its server
    ''' opens its main window with the server connected and the server's cameras under it.
    ''' </summary>
    <Fact>
    Public Sub MainWindowShowsTheConnectedServerWithItsCameras()
        Dim iPort As Integer = FreePort()
        StartStandIn(iPort)

        VIConfig.VISetRegistryValue(REG_KEY, "UseXML", m_strXml)
        VIConfig.SetConfigMode(VIConfig.ConfigSource.XmlFileMode, m_strXml, "MonitorStation")
        Dim opts As New MonitorStationOptions
        opts.AutoLoginUser = "admin"
        opts.AutoLoginPass = "admin"
        opts.EnableAutoLogin = True
        opts.AutoUpgrade = False
        Dim lsi As New LocalServerItem With {.IPAddress = "127.0.0.1", .Port = iPort, .Name = "Stand-in", .UserName = "admin", .Password = "admin"}
        LocalServerItem.SaveLocalServerItems(New ArrayList From {lsi})

        Dim frm As New MonitorStation.MonitorStation
        frm.Show()
        Dim tv As TreeView = CType(frm.Controls.Find("tvNetwork", True)(0), TreeView)
        Dim tnServer As ServerItem = Nothing
        Dim tEnd As DateTime = DateTime.Now.AddSeconds(60)
        While DateTime.Now < tEnd
            Application.DoEvents()
            For Each tn As TreeNode In tv.Nodes
                If CStr(tn.Tag) = ServersTreeNode.NODE_TAG AndAlso tn.Nodes.Count > 0 Then tnServer = TryCast(tn.Nodes(0), ServerItem)
            Next
            If tnServer IsNot Nothing AndAlso tnServer.LSI.Status = LocalServerItem.ConnectionStatus.CONNECTED AndAlso CameraNames(tnServer).Count = 3 Then Exit While
            Threading.Thread.Sleep(100)
        End While
        MonitorStation.MonitorStation.m_mOptions.ExitConfirm = False
        frm.Close()

        Assert.NotNull(tnServer)
        Assert.Equal(LocalServerItem.ConnectionStatus.CONNECTED, tnServer.LSI.Status)
        Assert.Equal(New String() {"Front Door", "Lobby Dome", "Parking Lot"}, CameraNames(tnServer).OrderBy(Function(s) s).ToArray)
    End Sub

    Private Shared Function CameraNames(ByVal tnServer As TreeNode) As List(Of String)
        Dim lst As New List(Of String)
        For Each tn As TreeNode In tnServer.Nodes
            If CStr(tn.Tag) = CameraItem.NODE_TAG Then lst.Add(tn.Text)
        Next
        Return lst
    End Function
End Class
