Imports Elvivex.LIB
Imports Elvivex.UI

Namespace Jobs

''' <summary>
''' The server's logs, access control and licence plates, from the main window connected to the
''' stand-in.
''' </summary>
<Collection("VIConfig")>
Public Class ViewerJobsTests

    ''' <summary>
    ''' The system log shows the server's rows, Clear empties it, and a server not connected gets
    ''' the not-connected error.
    ''' </summary>
    <Fact>
    Public Sub SystemLogShowsTheRowsClearsThemAndTellsANotConnectedServer()
        Using st As New Station
            st.Click("mnuSystemLog")
            Dim viewer As SystemLogViewer = st.Opened(Of SystemLogViewer)()
            Station.Until(Function() Station.Rows(Member(viewer, "dgvLog")).Count > 0)
            Assert.Contains(Station.Rows(Member(viewer, "dgvLog")), Function(r) r.Cells.Cast(Of DataGridViewCell).Any(Function(c) CStr(c.Value) = "Service started"))
            Station.Press(viewer, "btnClear")
            Assert.Empty(Station.Rows(Member(viewer, "dgvLog")))

            viewer.InitializeServer(New LocalServerItem With {.IPAddress = "127.0.0.1", .Port = st.Server.Port})
            Station.Until(Function() st.Messages.Count = 1)
            Assert.Equal(Station.Resource("ErrorServerNotConnected"), st.Messages.Single)
        End Using
    End Sub

    ''' <summary>
    ''' The access view lists the server's doors; Lock and Unlock change the door's state on the
    ''' server; the entry filter keeps the entries of the user chosen.
    ''' </summary>
    <Fact>
    Public Sub AccessViewListsDoorsLocksAndUnlocksThemAndFiltersEntries()
        Using st As New Station
            st.Click("mnuAccessView")
            Dim av As MonitorStation.AccessView = st.Opened(Of MonitorStation.AccessView)()
            Dim cbo As ComboBox = CType(Member(av, "cboDoor"), ComboBox)
            Dim doors As List(Of DoorItem) = cbo.Items.Cast(Of DoorItem).ToList
            Assert.Equal("All Doors", doors(0).DoorName)
            Dim door As DoorItem = st.Lsi.DoorItems(0)
            Assert.Contains(door.DoorName, doors.Select(Function(d) d.DoorName))

            cbo.SelectedIndex = doors.FindIndex(Function(d) d.DoorID = door.DoorID)
            Dim locked = Function() CommandChannelCommands.GetAllDoorItems(st.Lsi).Single(Function(d) d.DoorID = door.DoorID).DoorLocked
            Station.Press(av, "btnLock")
            Assert.True(locked())
            Station.Press(av, "btnUnlock")
            Assert.False(locked())

            cbo.SelectedIndex = 0
            Station.Until(Function() Station.Rows(Member(av, "dgHistory")).Count > 0)
            Dim strUser As String = Nothing
            st.Answer(Of MonitorStation.AccessViewFilter)(Sub(f)
                                                             Dim cboUser As ComboBox = CType(Member(f, "cboEvent"), ComboBox)
                                                             cboUser.SelectedIndex = 1
                                                             strUser = CStr(cboUser.SelectedItem)
                                                             Station.Press(f, "btnOK")
                                                         End Sub)
            CType(Member(av, "tabMain"), TabControl).SelectedTab = CType(Member(av, "tabEntry"), TabPage)
            Station.Press(av, "btnEntryFilter")
            Assert.Empty(st.Errors)
            Dim kept As List(Of DataGridViewRow) = Station.Rows(Member(av, "dgHistory"))
            Assert.NotEmpty(kept)
            Assert.All(kept, Sub(r) Assert.Equal(strUser, CStr(r.Cells("clmCust_FullName").Value)))
        End Using
    End Sub

    ''' <summary>
    ''' Without an LPR licence from the server, adding a plate reader is refused and the list of
    ''' readers stays empty.
    ''' </summary>
    <Fact>
    Public Sub LicencePlateReadersNeedTheServersLprLicence()
        Using st As New Station
            Assert.Equal(0, st.Lsi.Server.LPRCount)
            st.Click("mnuLicensePlate")
            Dim lpr As LicensePlateRecognition = st.Opened(Of LicensePlateRecognition)()
            CType(Member(lpr, "tabMain"), TabControl).SelectedTab = CType(Member(lpr, "tabSetup"), TabPage)
            Station.Press(lpr, "btnAddLpr")
            Station.Until(Function() st.Messages.Count = 1)
            Assert.Single(st.Messages)
            Assert.Empty(Application.OpenForms.OfType(Of AddServerPlugin))
            Assert.Empty(Station.Rows(Member(lpr, "dgCameras")))
        End Using
    End Sub

    ''' <summary>
    ''' A paused lane browsed back stays on its event while new ones push the oldest out: Next
    ''' shows the event after the one shown.
    ''' </summary>
    <Fact>
    Public Sub APausedLaneBrowsesOnFromTheEventShownWhileNewEventsPushOutTheOldest()
        Using lv As New LaneViewer()
            lv.AryLsi = New ArrayList
            lv.Show()
            Dim pnl As Control = CType(Member(lv, "pnlViewer"), Control)
            Member(Of Hashtable)(lv, "m_hshDoorTable")(1) = "7"
            Dim pass = Sub(i As Integer)
                           LaneViewer.m_lstLaneEvents.Add(New ServerEventItem With {.GetEvent = ServerEventItem.EventType.evAccessGranted,
                                                                                   .strData1 = "0~0~7", .strData2 = i & "~User " & i})
                           Station.Until(Function() LaneViewer.m_lstLaneEvents.Count = 0)
                       End Sub
            Dim press = Sub(strHandler As String, strButton As String)
                            lv.GetType().GetMethod(strHandler, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(lv, {pnl.Controls(strButton), EventArgs.Empty})
                        End Sub
            ' The lane keeps the last five events.
            For i As Integer = 1 To 5
                pass(i)
            Next
            CType(pnl.Controls("PauseButton1"), Button).PerformClick()
            press("BackButtonPressed", "BackButton1")
            press("BackButtonPressed", "BackButton1")
            Assert.Equal("User 3", pnl.Controls("UserName1").Text)
            pass(6)
            press("NextButtonPressed", "NextButton1")
            Assert.Equal("User 4", pnl.Controls("UserName1").Text)
        End Using
    End Sub

End Class

End Namespace
