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
End Class
