Imports Elvivex.UI

' Starts the program's main window the way its Load does, against the recording server stand-in
' of stubs/ on a free port of this machine. VIConfig is process-wide, hence the collection.
<Collection("VIConfig")>
Public Class MonitorStationStartupTests

    ''' <summary>
    ''' A station whose options log in automatically and that lists the stand-in as its server
    ''' opens its main window with the server connected and the server's cameras under it.
    ''' </summary>
    <Fact>
    Public Sub MainWindowShowsTheConnectedServerWithItsCameras()
        Using st As New StationWithStandIn
            st.StartStation()
            Dim tnServer As ServerItem = st.ServerNode()
            Assert.Equal(LocalServerItem.ConnectionStatus.CONNECTED, tnServer.LSI.Status)
            Assert.Equal(New String() {"Front Door", "Lobby Dome", "Parking Lot"}, StationWithStandIn.CameraNodes(tnServer).Select(Function(c) c.Text).OrderBy(Function(s) s).ToArray)
        End Using
    End Sub

    ''' <summary>
    ''' A station with video wall support on and no server yet starts whole, with the server list
    ''' offered, and its live window menu then opens nothing.
    ''' </summary>
    <Fact>
    Public Sub AStationWithTheVideoWallAndNoServerStartsAndItsLiveWindowMenuOpensNothing()
        Using st As New StationWithStandIn
            LocalServerItem.SaveLocalServerItems(New ArrayList)
            With New MonitorStation.MonitorStationOptions : .SupportVideoWall = True : End With
            ' An error of the start is noted rather than shown in a box that would hold the test.
            Dim errors As New List(Of Exception)
            Dim onError As New Threading.ThreadExceptionEventHandler(Sub(s, e) errors.Add(e.Exception))
            AddHandler Application.ThreadException, onError
            Try
                StationWithStandIn.ResetProcessState()
                st.Station = New MonitorStation.MonitorStation
                st.Station.Show()
            Finally
                RemoveHandler Application.ThreadException, onError
            End Try
            Assert.Empty(errors)
            Assert.True(Member(Of Boolean)(st.Station, "m_bLoaded"))
            Assert.Single(Application.OpenForms.OfType(Of MonitorStation.ServerSetupSingleForm))

            Member(Of ToolStripMenuItem)(st.Station, "mnuLiveWindow").PerformClick()
            Assert.Empty(Application.OpenForms.OfType(Of MonitorStation.LiveWindow))
        End Using
    End Sub
End Class
