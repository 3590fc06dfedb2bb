Imports System.IO
Imports Elvivex.LIB
Imports Elvivex.UI

Namespace Jobs

''' <summary>
''' Jobs of a live tile of the main grid (its menu, its header and the mouse on its picture),
''' from the main window connected to the stand-in.
''' </summary>
<Collection("VIConfig")>
Public Class TileJobsTests

    ''' <summary>Save image writes the picture the tile shows as a JPEG file.</summary>
    <Fact>
    Public Sub SaveImageWritesTheTilesPicture()
        Using st As New Station
            Dim cli As CameraLayoutItem = st.Tile(2)
            Station.Until(Function() cli.LastSampleGetTime > DateTime.Now.AddSeconds(-2), 60)
            st.FileAnswer = Path.Combine(Path.GetTempPath, "tile-" & Guid.NewGuid.ToString("N") & ".jpg")
            st.TileMenu(cli, "SaveImage")
            Using img As Image = Image.FromFile(st.FileAnswer)
                Assert.Equal(Imaging.ImageFormat.Jpeg.Guid, img.RawFormat.Guid)
                Assert.True(img.Width > 0)
            End Using
            File.Delete(st.FileAnswer)
        End Using
    End Sub

    ''' <summary>A privacy zone added in the tile's properties reaches the server with Apply.</summary>
    <Fact>
    Public Sub PrivacyZoneOfTheTilesPropertiesIsSavedOnTheServer()
        Using st As New Station
            st.TileMenu(st.Tile(1), "Properties")
            Dim setup As MonitorStation.SetupContainer = st.Opened(Of MonitorStation.SetupContainer)()
            Dim privacy As PrivacySettingsForm = Nothing
            Station.Until(Function()
                              privacy = Descendants(setup).OfType(Of PrivacySettingsForm).FirstOrDefault
                              Return privacy IsNot Nothing
                          End Function)
            CType(privacy.Parent.Parent, TabControl).SelectedTab = CType(privacy.Parent, TabPage)
            Station.Pump(200)
            CType(Member(privacy, "numLeft"), NumericUpDown).Value = 10
            CType(Member(privacy, "numTop"), NumericUpDown).Value = 20
            CType(Member(privacy, "numRight"), NumericUpDown).Value = 50
            CType(Member(privacy, "numBottom"), NumericUpDown).Value = 60
            CType(Member(privacy, "btnAdd"), Button).PerformClick()
            CType(Member(setup, "btnApply"), Button).PerformClick()
            ' The stand-in's own view of the camera, through a new login; the update is sent without an answer.
            Dim privacyZones = Function() CommandChannelCommands.GetServerClass(st.Server.NewLsi()).Cameras.GetCameraID(1).MotionZones.Cast(Of MotionZone).Where(Function(z) z.ZoneType = VITypes.MotionZoneType.Privacy).ToList
            Station.Until(Function() privacyZones().Any)
            Dim zone As MotionZone = privacyZones().Single
            Assert.Equal({10000, 20000, 50000, 60000}, {zone.X1, zone.Y1, zone.X2, zone.Y2})
        End Using
    End Sub

    Private Shared Iterator Function Descendants(ByVal ctl As Control) As IEnumerable(Of Control)
        For Each c As Control In ctl.Controls
            Yield c
            For Each d As Control In Descendants(c)
                Yield d
            Next
        Next
    End Function

    ''' <summary>
    ''' Force record of a tile sends full-frame recording of its camera to the server, and a
    ''' second time sends its end.
    ''' </summary>
    <Fact>
    Public Sub ForceRecordOfATileIsSentToTheServer()
        Using st As New Station, srv As New UI.FakeRecordingServer
            Dim cli As CameraLayoutItem = st.Tile(1)
            cli.SetCurrentLabel(Station.TilePicture(cli), New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
            st.Lsi.Port = srv.Port
            MonitorStation.MainLayoutControl.ChangeRecordType(Nothing, EventArgs.Empty)
            MonitorStation.MainLayoutControl.ChangeRecordType(Nothing, EventArgs.Empty)
            Station.Until(Function() srv.Received(VITypes.CommandCodes.ForcedRecordMode_Set).Count = 2)
            Dim sent = srv.Received(VITypes.CommandCodes.ForcedRecordMode_Set).Select(Function(r) CType(r.Payload, CommonCMDHeader)).ToList
            Assert.Equal({1, CInt(VITypes.ForcedRecordMode.FullFrame)}, {sent(0).IntParameter1, sent(0).IntParameter2})
            Assert.Equal({1, CInt(VITypes.ForcedRecordMode.None)}, {sent(1).IntParameter1, sent(1).IntParameter2})

            ' A tour cell's tag carries camera -1; the camera it shows now is the one forced.
            Dim aryTags() As String = CameraLayoutItem.m_CurrentLayoutItem.Split("_"c)
            CameraLayoutItem.m_CurrentLayoutItem = String.Join("_", aryTags(0), aryTags(1), "-1", aryTags(3))
            MonitorStation.MainLayoutControl.ChangeRecordType(Nothing, EventArgs.Empty)
            Station.Until(Function() srv.Received(VITypes.CommandCodes.ForcedRecordMode_Set).Count = 3)
            Assert.Equal(1, CType(srv.Received(VITypes.CommandCodes.ForcedRecordMode_Set).Last.Payload, CommonCMDHeader).IntParameter1)

            ' A forced camera that its server no longer holds when its time is up keeps its entry,
            ' through the main timer's minute and the window's closing.
            st.Lsi.Server.Cameras.Remove(1)
            CType(MonitorStation.MonitorStation.m_hshForceNowCameras(1), MonitorStation.ForceRecordValue).iMinutesTilUndo = 1
            Dim tick As Reflection.MethodInfo = GetType(MonitorStation.MonitorStation).GetMethod("tmrGeneral_Tick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            For i As Integer = 1 To 120
                tick.Invoke(st.Form, New Object() {Nothing, EventArgs.Empty})
            Next
            Assert.NotNull(MonitorStation.MonitorStation.m_hshForceNowCameras(1))
            MonitorStation.MonitorStation.m_mOptions.ExitConfirm = False
            st.Form.Close()
            Assert.Empty(st.Errors)
        End Using
    End Sub

    ''' <summary>
    ''' Recent history of a tile plays the camera's last 30 seconds; a camera that recorded
    ''' nothing gets the message that there is too little video.
    ''' </summary>
    <Fact>
    Public Sub InstantReplayPlaysTheLast30SecondsOrSaysThereIsTooLittleVideo()
        Using st As New Station
            st.TileMenu(st.Tile(1), "RecentHistory")
            Dim replay As MonitorStation.Last30SecVideo = st.Opened(Of MonitorStation.Last30SecVideo)()
            Assert.Equal(st.Lsi.Server.ServerName & ".  Front Door" & Station.Resource("ThirtySecond"), replay.Text)
            Assert.IsType(Of VIMediaPlayerStreamingControl_OldSkin)(CType(Member(replay, "PlayPanel"), Control).Controls(0))
            replay.Close()

            st.TileMenu(st.Tile(3), "RecentHistory")
            Station.Until(Function() st.Messages.Count = 1)
            Assert.Equal(Station.Resource("ErrorInsufficentvideo"), st.Messages.Single)
        End Using
    End Sub

    ''' <summary>
    ''' On a PTZ camera's tile a press sends the move and the release its stop; a camera without
    ''' PTZ sends nothing.
    ''' </summary>
    <Fact>
    Public Sub PtzPressAndReleaseOnATileReachTheServerOnlyForAPtzCamera()
        Using st As New Station, srv As New UI.FakeRecordingServer
            Dim tiles As CameraLayoutItem() = {st.Tile(1), st.Tile(3)}
            st.Lsi.Port = srv.Port
            For Each cli As CameraLayoutItem In tiles
                Dim ctl As Control = Station.TilePicture(cli)
                Dim ptRight As New Point(ctl.Width - 2, ctl.Height \ 2)
                cli.SetCurrentLabel(ctl, New MouseEventArgs(MouseButtons.Left, 1, ptRight.X, ptRight.Y, 0))
                cli.SendMouseEvent(ctl, New MouseEventArgs(MouseButtons.Left, 1, ptRight.X, ptRight.Y, 0))
            Next
            Dim sent = srv.Received(VITypes.CommandCodes.PTZ_Command).Select(Function(r) CType(r.Payload, CommonCMDHeader)).ToList
            Assert.Equal({"3 cmdPanRight", "3 cmdPanRightStop"}, sent.Select(Function(h) h.IntParameter1 & " " & h.StrParameter2).ToArray)
        End Using
    End Sub

    ''' <summary>
    ''' A press on the right of a PTZ camera's tile that is dragged to the top before the release
    ''' stops the move to the right that it started.
    ''' </summary>
    <Fact>
    Public Sub PtzReleaseAfterADragStopsTheDirectionThatWasPressed()
        Using st As New Station, srv As New UI.FakeRecordingServer
            st.Lsi.Port = srv.Port
            Dim cli As CameraLayoutItem = st.Tile(3)
            Dim ctl As Control = Station.TilePicture(cli)
            cli.SetCurrentLabel(ctl, New MouseEventArgs(MouseButtons.Left, 1, ctl.Width - 2, ctl.Height \ 2, 0))
            cli.SendMouseEvent(ctl, New MouseEventArgs(MouseButtons.Left, 1, ctl.Width \ 2, 2, 0))
            Dim sent = srv.Received(VITypes.CommandCodes.PTZ_Command).Select(Function(r) CType(r.Payload, CommonCMDHeader)).ToList
            Assert.Equal({"3 cmdPanRight", "3 cmdPanRightStop"}, sent.Select(Function(h) h.IntParameter1 & " " & h.StrParameter2).ToArray)
        End Using
    End Sub

    ''' <summary>
    ''' Home, pressed and let go on a continuous-move camera with a home position, sends Home and
    ''' no stop, in the mini PTZ window and in the PTZ window.
    ''' </summary>
    <Fact>
    Public Sub HomeOnAContinuousMoveCameraSendsNoStop()
        Using st As New Station, srv As New UI.FakeRecordingServer
            st.Lsi.Port = srv.Port
            st.Lsi.Server.Cameras.GetCameraID(3).IPCType.isPTZHome = True
            st.Click("mnuMiniPtz")
            st.Click("mnuPtz")
            Dim ptz As PTZOperations = st.Opened(Of PTZOperations)()
            ptz.SetInitialState(st.Lsi, 3)
            Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
            Dim e As New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0)
            For Each btn As Control In {Member(st.Opened(Of miniPtzControl)(), "btnStop"), Member(ptz, "btnStop")}
                GetType(Control).GetMethod("OnMouseDown", flags).Invoke(btn, {e})
                GetType(Control).GetMethod("OnMouseUp", flags).Invoke(btn, {e})
                GetType(Control).GetMethod("OnClick", flags).Invoke(btn, {EventArgs.Empty})
                Dim sent = srv.Received(VITypes.CommandCodes.PTZ_Command).Select(Function(r) CType(r.Payload, CommonCMDHeader).StrParameter2).ToList
                Assert.Contains("cmdHome", sent)
                Assert.DoesNotContain("cmdHomeStop", sent)
                SyncLock srv.Requests
                    srv.Requests.Clear()
                End SyncLock
            Next
        End Using
    End Sub

    ''' <summary>
    ''' The mini PTZ window started on a camera of the second of two servers whose cameras have the
    ''' same IDs moves that server's camera.
    ''' </summary>
    <Fact>
    Public Sub MiniPtzStartedOnTheSecondServersCameraMovesThatCamera()
        Using st As New Station, srvA As New UI.FakeRecordingServer, srvB As New UI.FakeRecordingServer
            Dim lsiA As LocalServerItem = srvA.NewLsi(), lsiB As LocalServerItem = srvB.NewLsi()
            lsiA.Server = st.Lsi.Server
            lsiB.Server = st.Lsi.Server
            Using mini As New miniPtzControl(New ArrayList From {lsiA, lsiB}, False)
                mini.Show()
                mini.SetInitialState(lsiB, 3)
                Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
                GetType(Control).GetMethod("OnMouseDown", flags).Invoke(Member(mini, "btnDown"), {New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0)})
                Assert.Equal(3, CType(Assert.Single(srvB.Received(VITypes.CommandCodes.PTZ_Command)).Payload, CommonCMDHeader).IntParameter1)
                Assert.Empty(srvA.Received(VITypes.CommandCodes.PTZ_Command))
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' The camera panel's digital PTZ box, checked on a PTZ camera's tile, acts on the tile
    ''' selected: choosing the PTZ tile again after another camera's clears the box for the PTZ
    ''' tile, and the other tile keeps its digital zoom.
    ''' </summary>
    <Fact>
    Public Sub TheDigitalPtzBoxActsOnTheTileSelected()
        Using st As New Station
            Dim cliPtz As CameraLayoutItem = st.Tile(3), cliFixed As CameraLayoutItem = st.Tile(1)
            Dim chkDptz As CheckBox = Member(Member(st.Form, "ptzIntegrated"), "chkDptz")
            Dim choose = Sub(cli As CameraLayoutItem, bPtz As Boolean)
                             cli.SetCurrentLabel(Station.TilePicture(cli), New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                             cli.SendMouseEvent(Station.TilePicture(cli), New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                             Assert.True(Station.Until(Function() chkDptz.Enabled = bPtz AndAlso chkDptz.Checked = Not bPtz))
                         End Sub
            choose(cliPtz, True)
            chkDptz.Checked = True
            choose(cliFixed, False)
            Assert.True(cliFixed.HandleZoom)
            choose(cliPtz, True)
            Assert.False(cliPtz.HandleZoom)
            Assert.True(cliFixed.HandleZoom)
        End Using
    End Sub

End Class

End Namespace
