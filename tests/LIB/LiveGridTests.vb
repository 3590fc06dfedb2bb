Imports System.IO
Imports Elvivex.LIB
Imports Elvivex.UI
Imports MonitorStation

' The live grid of the main window as MainLayoutControl builds it, with the cameras of the
' stand-in's server. The options read VIConfig, which is process-wide, hence the collection.
<Collection("VIConfig")>
Public Class LiveGridTests
    Implements IDisposable

    Private ReadOnly m_strXml As String = Path.Combine(Path.GetTempPath, "livegrid-" & Guid.NewGuid.ToString("N") & ".xml")
    Private ReadOnly m_Server As New StandInServer
    Private ReadOnly m_pnl As New Panel With {.Size = New Size(800, 600)}

    Public Sub New()
        VIConfig.SetConfigMode(VIConfig.ConfigSource.XmlFileMode, m_strXml, "MonitorStation")
        MonitorStation.MonitorStation.m_mOptions = New MonitorStationOptions
        ' A main window closed by an earlier test drops the grid's stream manager.
        StationWithStandIn.ResetProcessState()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_pnl.Dispose()
        m_Server.Dispose()
        File.Delete(m_strXml)
    End Sub

    ' The stand-in's server, connected, with its cameras and as many more as iCount asks for.
    Private Function ConnectedServer(ByVal iCount As Integer) As LocalServerItem
        Dim lsi As LocalServerItem = m_Server.NewLsi()
        lsi.Server = CommandChannelCommands.GetServerClass(lsi)
        lsi.Status = LocalServerItem.ConnectionStatus.Connected
        While lsi.Server.Cameras.Count < iCount
            Dim n As Integer = lsi.Server.Cameras.Count + 1
            lsi.Server.Cameras.Add(New Camera With {.CameraID = n, .CameraName = "Camera " & n, .CameraPosition = n})
        End While
        While lsi.Server.Cameras.Count > iCount
            lsi.Server.Cameras.RemoveAt(lsi.Server.Cameras.Count - 1)
        End While
        Return lsi
    End Function

    ' Where the grid put the pictures of its cameras.
    Private Function Cells() As List(Of Rectangle)
        Return m_pnl.Controls.Cast(Of Control).Where(Function(c) c.Name.StartsWith("lblDisplayCtrl_")).Select(Function(c) c.Bounds).ToList()
    End Function

    <Fact>
    Public Sub LayoutButtonsEightNineAndTenShowEachCameraInItsOwnCell()
        Dim aryLsi As New ArrayList From {ConnectedServer(10)}
        Dim mlc As New MainLayoutControl(aryLsi)
        Dim ctl As Control = m_pnl
        mlc.UpdateCameras(aryLsi, ctl)
        Dim presses As New Dictionary(Of Integer, Action) From {{8, Sub() mlc.LayoutButton8Pressed(ctl)}, {9, Sub() mlc.LayoutButton9Pressed(ctl)}, {10, Sub() mlc.LayoutButton10Pressed(ctl)}}
        For Each press As KeyValuePair(Of Integer, Action) In presses
            press.Value.Invoke()
            Dim lst As List(Of Rectangle) = Cells()
            Assert.Equal(press.Key, lst.Count)
            For i As Integer = 0 To lst.Count - 1
                Assert.True(m_pnl.ClientRectangle.Contains(lst(i)), press.Key & " cameras: cell " & i & " " & lst(i).ToString)
                For j As Integer = i + 1 To lst.Count - 1
                    Assert.False(lst(i).IntersectsWith(lst(j)), press.Key & " cameras: cells " & i & " and " & j & " overlap")
                Next
            Next
        Next
    End Sub

    <Fact>
    Public Sub AServerWithOneOrdinaryCameraShowsItInTheNormalGrid()
        Dim lsi As LocalServerItem = ConnectedServer(1)
        Assert.Equal(IPCType.PanoramaCameraType.None, lsi.Server.Cameras(0).CurPanoramaCameraType)
        Dim ctl As Control = m_pnl
        MainLayoutControl.ChangeLayoutToServer(lsi, ctl, True)
        ' The unwarp view would have drawn no display label into the grid.
        Dim lst As List(Of Rectangle) = Cells()
        Assert.Equal(1, lst.Count)
        Assert.True(lst(0).Width > m_pnl.Width \ 2)
    End Sub

    <Fact>
    Public Sub ACameraOfPanoramaTypeOneOrThreeOpensItsLensUnwarpWindow()
        Dim lsi As LocalServerItem = ConnectedServer(2)
        Dim ctl As Control = m_pnl
        Dim lenses As Type() = {GetType(ImmerVisionUnWarpWindow), GetType(Sentry360UnWarpWindow)}
        For i As Integer = 0 To 1
            Dim cam As Camera = lsi.Server.Cameras(i)
            cam.CurPanoramaCameraType = CType(2 * i + 1, IPCType.PanoramaCameraType)
            MainLayoutControl.ChangeLayoutToCamera(cam, lsi, ctl)
            Assert.IsType(lenses(i), Jobs.Station.GridTiles().Single().GenericWarpWindow)
        Next
    End Sub

    <Fact>
    Public Sub EachTourOfASavedLayoutCyclesThroughAllOfItsOwnCameras()
        Dim lsi As LocalServerItem = ConnectedServer(3)
        Dim aryLsi As New ArrayList From {lsi}
        Dim mlc As New MainLayoutControl(aryLsi)
        Dim s As String = lsi.Server.ServerID.ToString
        Dim lc As New LayoutClass With {.Cameras = "{Tour1*" & s & "-1*" & s & "-2}," & "{Tour2*" & s & "-3}"}
        MainLayoutControl.ChangeLayoutToMultiLayoutClass(lc, aryLsi, m_pnl)
        Dim tours As List(Of CameraLayoutItem) = Jobs.Station.GridTiles().Where(Function(c) c.CameraID = -1).OrderBy(Function(c) c.TourNumber).ToList
        Assert.Equal({1, 2}, tours(0).TourList)
        Assert.Equal({3}, tours(1).TourList)
    End Sub

    <Fact>
    Public Sub ACameraOfALayoutIsTakenFromItsOwnServerWhenTwoServersShareItsID()
        Dim lsi1 As LocalServerItem = ConnectedServer(1)
        Dim lsi2 As LocalServerItem = ConnectedServer(1)
        lsi2.Server.ServerID = lsi1.Server.ServerID + 1
        Dim aryLsi As New ArrayList From {lsi1, lsi2}
        Assert.Same(lsi2.Server.Cameras(0), MainLayoutControl.GetCameraFromAryLsi(lsi2.Server.ServerID, 1, aryLsi))
    End Sub

End Class
