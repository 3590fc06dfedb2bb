Imports Elvivex.LIB
Imports Elvivex.UI

''' <summary>
''' Jobs of the main window that the recording server stand-in carries out: sending to users, the
''' access entry's video, guard tour reports, alarms and the registration record.
''' </summary>
<Collection("VIConfig")>
Public Class StandInJobsTests

    ''' <summary>
    ''' A camera sent to the operator does not reach the admin's window; a camera sent to the
    ''' admin's group opens its live window there.
    ''' </summary>
    <Fact>
    Public Sub ACameraSentToUsersOrGroupsReachesOnlyThem()
        Using st As New Jobs.Station
            Assert.True(st.Server.WaitForEventChannel())
            For Each pair In {Tuple.Create("Front Door", "mnuSendCamera", "chkUsers", "operator"), Tuple.Create("Parking Lot", "mnuSendToGroup", "chkGroups", "Administrators")}
                st.SelectNode(st.CameraNode(pair.Item1))
                st.Click(pair.Item2)
                Dim dlg As Form = Application.OpenForms.Cast(Of Form).Last(Function(f) f.GetType.Name.StartsWith("SendTo"))
                CType(Member(dlg, "chkAll"), CheckBox).Checked = False
                Dim names As CheckedListBox = CType(Member(dlg, pair.Item3), CheckedListBox)
                names.SetItemChecked(names.Items.IndexOf(pair.Item4), True)
                Jobs.Station.Press(dlg, "btnOk")
            Next
            Dim lw As LiveWindowEx = st.Opened(Of LiveWindowEx)()
            Assert.NotNull(lw)
            Assert.Equal(2, lw.CameraID)
            Assert.Single(Application.OpenForms.OfType(Of LiveWindowEx))
        End Using
    End Sub

    ''' <summary>
    ''' An access entry's video opens at the entry's time less the time before it and plays on.
    ''' </summary>
    <Fact>
    Public Sub AnAccessEntryPlaysItsRecordingFromItsTime()
        Using st As New Jobs.Station
            st.Click("mnuAccessView")
            Dim av As MonitorStation.AccessView = st.Opened(Of MonitorStation.AccessView)()
            Dim dg As DataGridView = CType(Member(av, "dgHistory"), DataGridView)
            Jobs.Station.Until(Function() Jobs.Station.Rows(dg).Count > 0)
            Dim row As DataGridViewRow = Jobs.Station.Rows(dg).First(Function(r) CInt(r.Cells("clmVideoLogID").Value) = 1)
            dg.ClearSelection()
            row.Selected = True
            av.GetType.GetMethod("dgHistory_CellDoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(av, New Object() {dg, New DataGridViewCellEventArgs(0, row.Index)})
            st.Opened(Of MonitorStation.AccessControlEventVideo)()
            Dim bar As Object = Application.OpenForms.OfType(Of MonitorStation.AccessControlEventVideo).Single.Controls.Find("MediaTrackBar", True)(0)
            ' 08:02:10 less 15 s is frame 115 s * 5 of the file that starts at 08:00:00.
            Assert.Equal(575L, CLng(bar.StartPos))
            Assert.True(Jobs.Station.Until(Function() CLng(bar.Value) > 575, 10))

            ' In the replay window an entry at frame 650 plays from 15 s before it to 20 s after.
            Dim replay As New MonitorStation.Last30SecVideo(New ArrayList From {st.Lsi})
            replay.UniqueServerID = st.Lsi.Server.UniqueServerID
            replay.SetFileToPlay_AccessControl("1\2026-01-05\080000.avi", 1, 650, 15, 20, st.Lsi)
            replay.Show()
            Dim barReplay As Object = replay.Controls.Find("MediaTrackBar", True)(0)
            Assert.Equal({575L, 750L}, {CLng(barReplay.StartPos), CLng(barReplay.StopPos)})
            replay.Close()
        End Using
    End Sub

    ''' <summary>Two runs of the same guard tour are both in the guard tour report.</summary>
    <Fact>
    Public Sub EachRunOfAGuardTourIsInTheReport()
        Using st As New Jobs.Station
            For Each strNote As String In {"first run", "second run"}
                st.Click("mnuRunGuardTour")
                Dim launcher As GuardTourLauncher = st.Opened(Of GuardTourLauncher)()
                Dim grid As DataGridView = CType(Member(launcher, "gridGuardTours"), DataGridView)
                Jobs.Station.Until(Function() grid.Rows.Count > 0)
                grid.Rows(0).Selected = True
                Jobs.Station.Press(launcher, "btnRunTours")
                Dim tour As GuardTourForm = st.Opened(Of GuardTourForm)()
                For Each strButton As String In {"btnNext", "btnFinish"}
                    CType(Member(tour, "txtNotes"), TextBox).Text = strNote
                    Jobs.Station.Press(tour, strButton)
                Next
                Jobs.Station.Until(Function() Not tour.Visible)
            Next
            st.Click("mnuGuardTourReport")
            Dim report As GuardTourReport = st.Opened(Of GuardTourReport)()
            Jobs.Station.Press(report, "btnViewReport")
            Dim strReport As String = CType(Member(report, "txtReport"), RichTextBox).Text
            Assert.Contains("Notes: first run", strReport)
            Assert.Contains("Notes: second run", strReport)
        End Using
    End Sub

    ''' <summary>Alarms launched for two cameras are both listed in the alarm window.</summary>
    <Fact>
    Public Sub AlarmsLaunchedForTwoCamerasAreBothListed()
        Using st As New Jobs.Station
            st.SendEvent("LaunchAlarmWindow 0 1 0 Front Door|Door forced")
            Dim aw As MonitorStation.AlarmWindowShow = st.Opened(Of MonitorStation.AlarmWindowShow)()
            st.SendEvent("LaunchAlarmWindow 0 2 0 Parking Lot|Gate open")
            Dim listed = Function() Jobs.Station.Rows(Member(aw, "dgAlarms")).Select(Function(r) CStr(r.Cells("clmAlarm").Value)).ToList
            Jobs.Station.Until(Function() listed().Contains("Gate open"))
            Assert.Contains("Door forced", listed())
            Assert.Contains("Gate open", listed())
        End Using
    End Sub

    ''' <summary>
    ''' The server's registration dialog (server properties, Advanced, Reg) shows the server's
    ''' customer and its OK sends the details.
    ''' </summary>
    <Fact>
    Public Sub RegistrationDialogShowsTheCustomerAndItsOkSends()
        Using st As New Jobs.Station
            Dim strName As String = Nothing
            st.Answer(Of RemoteRegistration)(Sub(r)
                                                  strName = CType(Member(Member(r, "sReg"), "txtName"), TextBox).Text
                                                  CType(Member(r, "btnOK"), Button).PerformClick()
                                              End Sub)
            st.Answer(Of MonitorStation.ServerPropertiesConnected)(Sub(p)
                                                                       Dim tabs As TabControl = CType(Member(p, "tabMain"), TabControl)
                                                                       tabs.SelectedTab = tabs.TabPages.Cast(Of TabPage).First(Function(tp) TypeOf tp.Controls(0) Is AdvancedServerTab)
                                                                       CType(Member(tabs.SelectedTab.Controls(0), "btnReg"), Button).PerformClick()
                                                                   End Sub)
            st.SelectNode(st.ServerNode)
            st.Click("PropertiesToolStripMenuItem")
            Jobs.Station.Until(Function() strName IsNot Nothing)
            Assert.Empty(st.Errors)
            Assert.Equal("Dana Whitfield", strName)
        End Using
    End Sub

    ''' <summary>The registration dialog of a server that sent no registration record takes OK.</summary>
    <Fact>
    Public Sub RegistrationDialogWithoutARegistrationRecordTakesOk()
        Using dlg As New RemoteRegistration(New LocalServerItem)
            dlg.Show()
            CType(Member(dlg, "btnOK"), Button).PerformClick()
            Assert.Equal(DialogResult.OK, dlg.DialogResult)
        End Using
    End Sub

    ''' <summary>
    ''' Servers' status, Availability: the server is up since the stand-in started, and a restart
    ''' (server menu) is a stop and a start, not a failure.
    ''' </summary>
    <Fact>
    Public Sub AvailabilityCountsTheServerUpSinceItStartedThroughARestart()
        Using st As New Jobs.Station
            st.SelectNode(st.ServerNode)
            st.Click("mnuRestart")
            st.Click("mnuServersStatus")
            Dim ss As MonitorStation.ServerStatusUIEx = st.Opened(Of MonitorStation.ServerStatusUIEx)()
            Member(Of TabControl)(ss, "tabMain").SelectedTab = Member(Of TabPage)(ss, "tabAvailability")
            Jobs.Station.Press(ss, "btnLoadLicense")
            Dim row As ListViewItem = Member(Of ListView)(ss, "lvAvailability").Items(0)
            Assert.Equal({"Test Recorder", "0 d 0 h", "6 d 23 h", "0"}, {row.Text, Left(row.SubItems(2).Text, 7), Left(row.SubItems(3).Text, 8), row.SubItems(4).Text})
        End Using
    End Sub

    ''' <summary>
    ''' Servers' status, Availability on a machine that writes dates and times another way (Korean):
    ''' the server is up since the stand-in started.
    ''' </summary>
    <Fact>
    Public Sub AvailabilityIsCountedOnAMachineWithAnotherDateFormat()
        Dim ciUser As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Using st As New Jobs.Station
            st.Click("mnuServersStatus")
            Dim ss As MonitorStation.ServerStatusUIEx = st.Opened(Of MonitorStation.ServerStatusUIEx)()
            Try
                Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("ko-KR")
                Member(Of TabControl)(ss, "tabMain").SelectedTab = Member(Of TabPage)(ss, "tabAvailability")
            Finally
                Threading.Thread.CurrentThread.CurrentCulture = ciUser
            End Try
            Dim row As ListViewItem = Member(Of ListView)(ss, "lvAvailability").Items(0)
            Assert.Equal({"Test Recorder", "0 d 0 h", "6 d 23 h", "0"}, {row.Text, Left(row.SubItems(2).Text, 7), Left(row.SubItems(3).Text, 8), row.SubItems(4).Text})
        End Using
    End Sub

End Class
