Imports Elvivex.LIB
Imports Elvivex.UI

Namespace Jobs

''' <summary>
''' Events the recording server pushes (typed on the stand-in's console) and the windows that
''' show them, from the main window connected to the stand-in.
''' </summary>
<Collection("VIConfig")>
Public Class EventJobsTests

    ''' <summary>The server's PlayAudio event gives the audio panel the camera it names.</summary>
    <Fact>
    Public Sub PlayAudioEventGivesTheAudioPanelItsCamera()
        Using st As New Station
            Dim wpc As WavePlayerControl = CType(Member(st.Form, "wpcAudio"), WavePlayerControl)
            st.SendEvent("PlayAudio 1 2")
            Station.Until(Function() wpc.CameraID = 2)
            Assert.Equal(2, wpc.CameraID)
            Assert.Equal(Station.Resource("WavePlayerMessage") & "Parking Lot", CType(Member(wpc, "lstStatus"), ListBox).Items(0))

            ' An instant replay of a camera no server holds fails; the event after it is still handled.
            MonitorStation.MonitorStation.m_aryActionsToService.AddRange(New ServerEventItem() {
                New ServerEventItem With {.GetEvent = ServerEventItem.EventType.SendInstantReplay, .iData1 = 1, .iData2 = 99},
                New ServerEventItem With {.GetEvent = ServerEventItem.EventType.PlayAudio, .iData1 = 1, .iData2 = 1}})
            Assert.True(Station.Until(Function() wpc.CameraID = 1))

            ' An event longer than one read of the event channel is taken whole.
            st.SendEvent("PlayAudio 1 2 0 " & New String("x"c, 9000))
            Assert.True(Station.Until(Function() wpc.CameraID = 2))

            ' Two events that reach an event channel in one piece are both taken.
            Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            listener.Start()
            Dim lsiTwo As LocalServerItem = st.Server.NewLsi()
            lsiTwo.Port = CType(listener.LocalEndpoint, Net.IPEndPoint).Port
            MonitorStation.MonitorStation.EventChannelManager.AddMonitorSocket(lsiTwo)
            Using sock As Net.Sockets.Socket = listener.AcceptSocket()
                Dim play = Function(iCamera As Integer) VISerialization.SerializeToArray(New ServerEventItem With {.GetEvent = ServerEventItem.EventType.PlayAudio, .iData1 = 1, .iData2 = iCamera})
                sock.Send(play(1).Concat(play(3)).ToArray)
                Assert.True(Station.Until(Function() wpc.CameraID = 3))
            End Using
            listener.Stop()
        End Using
    End Sub

    ''' <summary>
    ''' An alarm the server pushes shows in the event viewer and is written to the event log
    ''' (Tools > Event log).
    ''' </summary>
    <Fact>
    Public Sub PushedAlarmShowsInTheEventViewerAndTheEventLog()
        Using st As New Station
            st.Click("mnuEventViewer")
            Dim viewer As Control = st.Form.Controls.Find("dgEvents", True).First
            st.SendEvent("AlarmChange 1 1 0 Front Door|Door forced|Alarm")
            Dim alarm = Function(r As DataGridViewRow) CStr(r.Cells(1).Value) = ServerEventItem.EventType.AlarmChange.ToString
            Station.Until(Function() Station.Rows(viewer).Any(alarm))
            Assert.Contains(Station.Rows(viewer), alarm)

            st.Click("mnuEventLog")
            Dim log As MonitorStation.EventDisplay = st.Opened(Of MonitorStation.EventDisplay)()
            Assert.NotEmpty(Station.Rows(Member(log, "dgEvent")))
        End Using
    End Sub

    ''' <summary>A layout change in the event viewer names the layout of its ID.</summary>
    <Fact>
    Public Sub TheEventViewerNamesTheChangedLayout()
        Using st As New Station
            st.Click("mnuEventViewer")
            Dim viewer As Control = st.Form.Controls.Find("dgEvents", True).First
            MonitorStation.ScrollingEventViewer.NewEvent(New ServerEventItemExtended With {.ServerItem = New ServerEventItem With {.GetEvent = ServerEventItem.EventType.LayoutChanged, .iData2 = 2}})
            Dim changed = Function(r As DataGridViewRow) CStr(r.Cells(1).Value) = ServerEventItem.EventType.LayoutChanged.ToString
            Assert.True(Station.Until(Function() Station.Rows(viewer).Any(changed)))
            Assert.Equal("Layout - Entrance", CStr(Station.Rows(viewer).First(changed).Cells(3).Value))
        End Using
    End Sub

    ''' <summary>
    ''' Filter settings of the event viewer, with camera motion turned off and OK, take the motion
    ''' rows the stand-in's pictures gave off the grid without waiting for a new event.
    ''' </summary>
    <Fact>
    Public Sub TheEventViewersFilterAppliesAtOnce()
        Using st As New Station
            st.Click("mnuEventViewer")
            Dim viewer As Control = st.Form.Controls.Find("dgEvents", True).First
            Dim motion = Function(r As DataGridViewRow) CStr(r.Cells(1).Value) = ServerEventItem.EventType.CameraMotion.ToString
            Assert.True(Station.Until(Function() Station.Rows(viewer).Any(motion), 30))
            st.Answer(Of MonitorStation.EventViewerFilter)(Sub(f)
                                                               Member(Of CheckBox)(f, "chkCameraMotion").Checked = False
                                                               Station.Press(f, "btnOk")
                                                           End Sub)
            CType(Member(Member(st.Form, "m_EventViewer"), "cmnuFilterSettings"), ToolStripMenuItem).PerformClick()
            Assert.True(Station.Until(Function() Not Station.Rows(viewer).Any(motion), 3))
        End Using
    End Sub

    ''' <summary>
    ''' An alarm window the server launches lists the alarm with the server's open alarms, and
    ''' acknowledging the one shown (Space), or one waiting for a window (a click on its row), takes
    ''' it off the list.
    ''' </summary>
    <Fact>
    Public Sub AlarmWindowListsTheLaunchedAlarmAndAcknowledgesIt()
        Using st As New Station
            st.SendEvent("LaunchAlarmWindow 0 1 0 Front Door|Door forced")
            Dim aw As MonitorStation.AlarmWindowShow = st.Opened(Of MonitorStation.AlarmWindowShow)()
            Dim forced = Function(r As DataGridViewRow) CStr(r.Cells("clmAlarm").Value) = "Door forced"
            Station.Until(Function() Station.Rows(Member(aw, "dgAlarms")).Any(forced))
            Assert.Contains(Station.Rows(Member(aw, "dgAlarms")), forced)
            Station.Until(Function() CInt(Member(aw, "m_iCurrentlySelected")) = 0)
            Dim iListed As Integer = Station.Rows(Member(aw, "dgAlarms")).Count
            Dim keyDown As Reflection.MethodInfo = aw.GetType.GetMethod("txtControl_KeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            keyDown.Invoke(aw, New Object() {Member(aw, "txtControl"), New KeyEventArgs(Keys.Space)})
            Assert.Equal(iListed - 1, Station.Rows(Member(aw, "dgAlarms")).Count)

            ' Alarms past the four windows wait in the list; a click on one's row acknowledges it
            ' and takes the row off.
            For i As Integer = 1 To 4
                st.SendEvent("LaunchAlarmWindow 0 2 0 Parking Lot|Gate open " & i)
            Next
            Dim dg As DataGridView = Member(aw, "dgAlarms")
            Assert.True(Station.Until(Function() Station.Rows(dg).Any(Function(r) CStr(r.Cells("clmAlarm").Value) = "Gate open 4")))
            ' The window's timer fills the free windows first.
            Station.Pump(1000)
            Dim waiting As Object = CType(Member(aw, "m_aryEvents"), IEnumerable).Cast(Of Object).First(Function(a) CInt(Member(a, "Position")) = -1)
            Dim iID As Integer = CInt(Member(waiting, "ID"))
            dg.ClearSelection()
            Station.Rows(dg).Single(Function(r) CInt(r.Cells("clmID").Value) = iID).Cells("clmAlarm").Selected = True
            aw.GetType.GetMethod("dgAlarms_MouseClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(aw, New Object() {dg, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
            Assert.DoesNotContain(Station.Rows(dg), Function(r) CInt(r.Cells("clmID").Value) = iID)
        End Using
    End Sub

    ''' <summary>
    ''' With a sound file chosen for the alarm window (Options > Audio), an alarm window the server
    ''' launches plays that file.
    ''' </summary>
    <Fact>
    Public Sub AlarmWindowPlaysTheSoundFileChosenInTheOptions()
        Using st As New Station
            Dim strWav As String = IO.Path.Combine(IO.Path.GetTempPath, "alarm-" & Guid.NewGuid.ToString("N") & ".wav")
            IO.File.WriteAllBytes(strWav, New Byte(43) {})
            Dim bPlayed As Boolean = False
            Using fsw As New IO.FileSystemWatcher(IO.Path.GetTempPath, IO.Path.GetFileName(strWav)) With {.NotifyFilter = IO.NotifyFilters.LastAccess}
                AddHandler fsw.Changed, Sub() bPlayed = True
                fsw.EnableRaisingEvents = True
                st.Click("mnuOptions")
                Dim opts As MonitorStation.MonitorOptions = st.Opened(Of MonitorStation.MonitorOptions)()
                Member(Of RadioButton)(opts, "rdoAWSoundFile").Checked = True
                Member(Of TextBox)(opts, "txtAWSoundFile").Text = strWav
                Station.Press(opts, "btnOK")
                st.SendEvent("LaunchAlarmWindow 0 1 0 Front Door|Door forced")
                Assert.True(Station.Until(Function() bPlayed))
            End Using
            IO.File.Delete(strWav)
        End Using
    End Sub

End Class

End Namespace
