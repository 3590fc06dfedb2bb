Imports Elvivex.LIB
Imports Elvivex.UI

Namespace UI

''' <summary>The lists of servers that the player window and the setup tabs show.</summary>
Public Class ServerListsTests

    Private Shared Function Lsi(ByVal strName As String, ByVal status As LocalServerItem.ConnectionStatus) As LocalServerItem
        Dim l As New LocalServerItem With {.Name = strName, .IPAddress = "127.0.0.1", .Port = 1}
        l.Server = New Server With {.ServerID = 1, .ServerName = strName}
        l.Status = status
        Return l
    End Function

    <Fact>
    Public Sub ThePlayersServerTreeNamesALoadedServer()
        Using browser As New ServerBrowser(New ArrayList From {Lsi("North", LocalServerItem.ConnectionStatus.CONNECTED)})
            browser.picMaxMin_Click(Nothing, EventArgs.Empty)
            Dim tv As TreeView = browser.Controls.OfType(Of TreeView)().Single()
            Assert.Equal("North", tv.Nodes(0).Text)
        End Using
    End Sub

    <Fact>
    Public Sub TheGenericMapItemsTabListsTheConnectedServers()
        Dim ary As New ArrayList From {Lsi("North", LocalServerItem.ConnectionStatus.CONNECTED), Lsi("South", LocalServerItem.ConnectionStatus.NOT_CONNECTED)}
        Using tab As New FacilityMapGenericItems(ary)
            Dim cbo As ComboBox = CType(tab.Controls.Find("cboServers", True)(0), ComboBox)
            Assert.Equal(New String() {"North"}, cbo.Items.Cast(Of Object).Select(Function(o) o.ToString()).ToArray())
            Assert.Equal(0, cbo.SelectedIndex)
        End Using
    End Sub

    ''' <summary>
    ''' A camera whose last picture came a day ago shows as down in the server tree, and its
    ''' connected server shows the warning image.
    ''' </summary>
    <Fact>
    Public Sub TheServerTreeWarnsOfACameraSilentSinceYesterday()
        Dim l As LocalServerItem = Lsi("North", LocalServerItem.ConnectionStatus.CONNECTED)
        l.Server.Cameras.Add(New Camera With {.CameraID = 5, .CameraName = "Gate", .Active = True})
        Dim si As New ServerItem(l, 0, True)
        l.HealthStatus = New HealthMonitorStatus
        l.HealthStatus.Cameras.Add(New HealthCamera With {.ID = 5, .LastRecievedTime = Now.AddDays(-1)})
        l.NeedsUpdateCameras = True
        si.UpdateStatus()
        si.UpdateStatus()
        Assert.Equal(CameraItem.CameraStatus.CameraDown, CType(si.Nodes(0), CameraItem).Status)
        Assert.Equal(27, si.ImageIndex)
    End Sub

End Class

End Namespace
