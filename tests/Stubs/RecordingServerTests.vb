Imports System.IO
Imports System.Linq
Imports System.Net
Imports Elvivex.LIB
Imports Elvivex.UI

''' <summary>
''' The client's own requests (CommandChannelCommands) against the recording server stand-in.
''' </summary>
Partial Public Class RecordingServerTests

    Private Shared ReadOnly ServerPort As Integer = StartServer()

    ''' <summary>
    ''' Starts the stand-in (stubs/RecordingServer, built with the solution) in this process on a
    ''' free port of 127.0.0.1.
    ''' </summary>
    Private Shared Function StartServer() As Integer
        Dim dir As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While dir IsNot Nothing AndAlso Not Directory.Exists(Path.Combine(dir.FullName, "stubs", "RecordingServer"))
            dir = dir.Parent
        End While
        If dir Is Nothing Then Throw New DirectoryNotFoundException("stubs/RecordingServer is not above the test folder.")
        Dim strBin As String = Path.Combine(dir.FullName, "stubs", "RecordingServer", "bin", "Debug", "net48")
        Dim program As Type = Reflection.Assembly.LoadFrom(Path.Combine(strBin, "RecordingServer.exe")).GetType("RecordingServer.Program", True)
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim iPort As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        program.GetMethod("Start").Invoke(Nothing, New Object() {iPort, Path.Combine(strBin, "RecordingServer.xml")})
        Return iPort
    End Function

    Private Shared Function ServerItem(ByVal strUser As String, ByVal strPassword As String) As LocalServerItem
        Dim lsi As New LocalServerItem With {.IPAddress = "127.0.0.1", .Port = ServerPort, .UserName = strUser, .Password = strPassword, .UID = 1}
        lsi.SetLocalIDWithoutSaving(1)
        Return lsi
    End Function

    <Fact>
    Public Sub LoginGetsTheServerWithItsCameras()
        Dim lsi As LocalServerItem = ServerItem("admin", "admin")
        Dim svr As Server = CommandChannelCommands.GetServerClass(lsi)
        Assert.Equal("Test Recorder", svr.ServerName)
        Assert.Equal(3, svr.Cameras.Count)
        Assert.True(svr.Cameras.GetCameraID(3).IPCType.IsPTZ)
        Assert.Equal(LocalServerItem.ConnectionStatus.CONNECTED, lsi.Status)
    End Sub

    <Fact>
    Public Sub WrongPasswordGetsTheLoginError()
        Dim lsi As LocalServerItem = ServerItem("admin", "not-the-password")
        Assert.Null(CommandChannelCommands.GetServerClass(lsi))
        Assert.Equal(LocalServerItem.ConnectionStatus.LOGIN_ERROR, lsi.Status)
    End Sub

    <Fact>
    Public Sub SavedLayoutIsReadBackWithTheOthers()
        Dim lsi As LocalServerItem = ServerItem("admin", "admin")
        CommandChannelCommands.GetServerClass(lsi)
        Dim iBefore As Integer = CommandChannelCommands.GetServerLayouts(lsi).Tables(0).Rows.Count
        Dim layout As New LayoutClass With {.Name = "Night Shift", .Cameras = "2,3", .LayoutGrid = 4}
        Dim iID As Integer = CommandChannelCommands.SetServerLayout(layout, lsi)
        Assert.True(iID > 0)
        Assert.Equal(iBefore + 1, lsi.LayoutArray.Count)
        Dim saved As LayoutClass = lsi.LayoutArray.Cast(Of LayoutClass)().Single(Function(l) l.LayoutID = iID)
        Assert.Equal("Night Shift", saved.Name)
        Assert.Equal("2,3", saved.Cameras)
    End Sub

    ''' <summary>
    ''' The setup tabs open for a server with security on only when the user data the login brings
    ''' names the user an administrator.
    ''' </summary>
    <Fact>
    Public Sub LoginBringsTheUserDataThatTellsAnAdministrator()
        Dim svr As Server = CommandChannelCommands.GetServerClass(ServerItem("admin", "admin"))
        Assert.True(svr.SecurityEnabled)
        Assert.True(svr.AllUserData.ClientSide_IsAdministrator("admin", "admin"))
        Assert.False(svr.AllUserData.ClientSide_IsAdministrator("operator", "operator"))
    End Sub

    ''' <summary>
    ''' The main window's layout parser finds every camera of the server's layouts.
    ''' </summary>
    <Fact>
    Public Sub ServerLayoutsGiveTheirCamerasToTheLayoutParser()
        Dim lsi As LocalServerItem = ServerItem("admin", "admin")
        lsi.Server = CommandChannelCommands.GetServerClass(lsi)
        Dim row As DataRow = CommandChannelCommands.GetServerLayouts(lsi).Tables(0).Select("Name = 'All Cameras'")(0)
        Dim parse As Reflection.MethodInfo = GetType(MonitorStation.MainLayoutControl).GetMethod("GetCamerasFromMultiClassString", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim standard As Object = [Enum].ToObject(parse.GetParameters()(1).ParameterType, 0)
        Dim cams As ArrayList = CType(parse.Invoke(Nothing, New Object() {CStr(row("Cameras")), standard, 0, New ArrayList From {lsi}, 36}), ArrayList)
        Assert.Equal(New String() {"Front Door", "Parking Lot", "Lobby Dome"}, cams.Cast(Of CamLayout)().Select(Function(cl) cl.c.CameraName).ToArray())
    End Sub

    ''' <summary>
    ''' A facility map window sizes itself to the map's picture, so every map comes with one.
    ''' </summary>
    <Fact>
    Public Sub RecordedFilePlaysInTheStreamingPlayer()
        Dim lsi As LocalServerItem = ServerItem("admin", "admin")
        lsi.Server = CommandChannelCommands.GetServerClass(lsi)
        Dim file As New VITypes.MediaFileFolder With {.FullPath = "1\2026-01-05\080000.avi"}
        Using player As New VIMediaPlayerStreamingControl_OldSkin(lsi, file, 1, False, False)
            Dim bar As Object = player.Controls.Find("MediaTrackBar", True)(0)
            Assert.Equal(600 * 5 - 1, CLng(bar.Maximum))
            ' The shown frame moves the bar on as the pictures play.
            Dim dtUntil As DateTime = DateTime.Now.AddSeconds(10)
            While CLng(bar.Value) = 0 AndAlso DateTime.Now < dtUntil
                Threading.Thread.Sleep(100)
            End While
            Assert.True(CLng(bar.Value) > 0)
            player.CloseMediaPlayer()
        End Using
    End Sub

    <Fact>
    Public Sub FacilityMapsComeWithTheirPicture()
        Dim maps As ArrayList = CommandChannelCommands.GetAllFacilityMaps(ServerItem("admin", "admin"))
        Assert.NotEmpty(maps)
        Assert.All(maps.Cast(Of FaciltyMap)(), Sub(fm) Assert.True(fm.MapImage.Width > 0))
    End Sub

End Class
