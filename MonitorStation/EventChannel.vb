#Region " Imports "

Imports System.Collections
Imports ElviVex
Imports ElviVex.LIB
Imports ElviVex.LIB.VITypes
Imports ElviVex.LIB.VI

#End Region

''' <summary>
''' Establishes and manages a continuous channel for delivering events from the server(s).
''' </summary>
''' <remarks></remarks>
Public Class EventChannel

#Region " Members "

    ''' <summary>
    ''' Array of threads.
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared m_aryThreads As ArrayList

    ''' <summary>
    ''' Array of sockets.
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared m_arySocket As ArrayList

    ''' <summary>
    ''' Every item passed to AddMonitorSocket is appended here, before that call waits for the
    ''' hand-off slot.
    ''' </summary>
    Private m_aryEventLsi As ArrayList

    ''' <summary>
    ''' Hand-off slot for the item that the next started thread reads. SetTheadForSocket takes no
    ''' parameters, so it gets its server from this slot.
    ''' </summary>
    Private m_tmpLsi As UI.LocalServerItem

    ''' <summary>
    ''' True from the moment AddMonitorSocket fills m_tmpLsi until the started thread has copied the
    ''' fields it needs. This stops a second AddMonitorSocket from overwriting the slot before the
    ''' first thread has read it.
    ''' </summary>
    Private m_bHoldLsi As Boolean = False

#End Region

#Region " Constructor "

    ''' <summary>
    ''' Constructor.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' The thread and socket lists are Shared, so each new EventChannel replaces the lists seen
        ' by every instance. CloseEventChannel then only reaches threads and sockets added after
        ' the latest construction.
        m_aryThreads = New ArrayList
        m_arySocket = New ArrayList
        m_aryEventLsi = New ArrayList
    End Sub

#End Region

#Region " Close "

    ''' <summary>
    ''' Closes all threads.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CloseEventChannel()

        ' Sockets are closed before threads. A thread blocked in Socket.Receive returns with an
        ' exception once its socket is closed. Each loop has its own Try, so a failure while
        ' closing sockets still lets the thread loop run. An exception inside a loop skips the
        ' rest of that loop's items.
        Try
            For Each objSocket As Net.Sockets.Socket In m_arySocket
                CloseSocket(objSocket)
            Next
        Catch ex As Exception
        End Try
        Try
            For Each objThread As Threading.Thread In m_aryThreads
                CloseThread(objThread, 0)
            Next
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region " Thread - Channel "


#Region " Get Live Events "
    ''' <summary>
    ''' Adds a monitor socket that the events are monitored from.
    ''' </summary>
    ''' <param name="lsi">The reference to the Local Server Item containing the client object.</param>
    ''' <remarks></remarks>
    Public Sub AddMonitorSocket(ByRef lsi As UI.LocalServerItem)
        ' The item is recorded even if the wait below runs for a while.
        m_aryEventLsi.Add(lsi)

        ' Polls every 50 ms until the previously started thread has copied m_tmpLsi and cleared
        ' the flag.
        While m_bHoldLsi 'updated locally
            System.Threading.Thread.Sleep(50)
        End While

        ' The flag is claimed before the slot is filled, so later callers wait until this thread
        ' has read it.
        m_bHoldLsi = True
        m_tmpLsi = lsi
        Dim objThread As Threading.Thread
        ' The thread finds its server only through m_tmpLsi. It is listed in m_aryThreads so that
        ' CloseEventChannel can close it.
        objThread = New Threading.Thread(AddressOf SetTheadForSocket)
        m_aryThreads.Add(objThread)
        objThread.Start()

    End Sub

    ''' <summary>
    ''' Sets the thread/connection for the client to get live events from the screen, runs until stop is called.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetTheadForSocket()
        ' Counts connection rounds since the last useful data. It drives the back-off sleep at the
        ' end of each round.
        Dim iFailedAttempts As Integer
        Dim bReady As Boolean = False
        ' Number of valid bytes held at the start of aryReqData. After the request is sent,
        ' aryReqData is reused as the receive buffer.
        Dim iOffset As Integer = 0
        Dim ClientSocket As System.Net.Sockets.Socket = Nothing
        Dim iSent As Integer
        Dim iResult As Integer = 0 'bytes received

        Dim serverchar As String
        Dim usernamechar As String
        Dim passwordchar As String
        Dim port As Integer
        Dim UID As Long
        ' The reference is kept so its Status can be checked before each reconnect. The plain
        ' values are copied below.
        Dim lsi As UI.LocalServerItem = m_tmpLsi

        ' Credentials and address are copied into locals before the flag is released, because
        ' after that AddMonitorSocket may put another item into m_tmpLsi.
        UID = m_tmpLsi.UID
        usernamechar = New String(m_tmpLsi.UserName)
        passwordchar = New String(m_tmpLsi.Password)
        serverchar = New String(m_tmpLsi.IPAddress)
        port = m_tmpLsi.Port
        m_bHoldLsi = False
        ' Reconnect loop. It runs until shutdown, or until this server item is Paused when a new
        ' round starts.
        While m_bShutDown = False
            If lsi.Status = UI.LocalServerItem.ConnectionStatus.Paused Then
                Exit While
            End If

            ' The request is rebuilt on every round, because the previous round overwrote
            ' aryReqData with received bytes.
            Dim aryReqData() As Byte = SetRequestHeaderObj(VITypes.ClientType.Monitor, VITypes.CommandCodes.RealTimeEventsGet, usernamechar, passwordchar, UID, "")
            Try
                ' The host is resolved again on each round, so an address change is picked up on
                ' reconnect. The first IPv4 result is used.
                Dim ipaddress As Net.IPAddress = VI.GetFirstIPv4(Net.Dns.GetHostAddresses(serverchar))
                Dim IPEndPointChannel As New Net.IPEndPoint(ipaddress, port)
                ' The previous round's socket is taken out of the shared list and closed before a
                ' new one replaces it.
                If ClientSocket IsNot Nothing Then
                    Try
                        m_arySocket.Remove(ClientSocket)
                        CloseSocket(ClientSocket)
                        ClientSocket = Nothing
                    Catch ex As Exception
                    End Try
                End If
                ClientSocket = New Net.Sockets.Socket(ipaddress.AddressFamily, Net.Sockets.SocketType.Stream, Net.Sockets.ProtocolType.Tcp)
                ClientSocket.Connect(IPEndPointChannel)
                ' Queues a ViewingResume activity event as soon as the TCP connection succeeds.
                SetServerActivity(serverchar, port, True)
                ' Registered so that CloseEventChannel can close it and unblock Receive.
                m_arySocket.Add(ClientSocket)

                ' The request is sent once per connection. After that the server pushes events on
                ' the same socket.
                iSent = ClientSocket.Send(aryReqData)

                While m_bShutDown = False
                    ' VB array bounds are inclusive, so this buffer holds 8193 bytes.
                    Dim aryRecvData(8192) As Byte
                    iResult = ClientSocket.Receive(aryRecvData)
                    If iResult > 0 Then
                        ' A chunk of exactly 35 bytes leaves the failure counter unchanged. Any
                        ' other non-empty chunk resets it to 0.
                        If Not iResult = 35 Then
                            iFailedAttempts = 0
                        End If
                        ' Grows or shrinks the buffer to exactly iOffset + iResult bytes. Example:
                        ' on the first receive iOffset is 0, so a 100-byte chunk makes a 100-byte
                        ' array. The old request bytes are replaced.
                        ReDim Preserve aryReqData(iOffset + iResult - 1)
                        Array.Copy(aryRecvData, 0, aryReqData, iOffset, iResult)
                        iOffset += iResult
                    End If
                    If iResult > 0 Then 'completing command to send to command channel
                        ' Nothing while the event's frame is not whole yet: the next chunk is added to it.
                        Dim objData As Object = [LIB].VISerialization.DeserializeObject(aryReqData, 0, iOffset)
                        ' Drains every whole frame now in the buffer, so several events that
                        ' arrive in one chunk are all handled before the next Receive.
                        While TypeOf objData Is [LIB].ServerEventItem
                            HandleReceivedEvent(CType(objData, [LIB].ServerEventItem))
                            ' The bytes after this frame (its 4-byte length and the event) begin the next event.
                            Dim iFrame As Integer = 4 + [LIB].VISerialization.FrameLength(aryReqData, 0, iOffset)
                            ' Example: iOffset 300 with a 96-byte event body gives iFrame 100. The
                            ' remaining 200 bytes move down to index 0. The array is not shrunk,
                            ' and only the first iOffset bytes count.
                            iOffset -= iFrame
                            Array.Copy(aryReqData, iFrame, aryReqData, 0, iOffset)
                            objData = [LIB].VISerialization.DeserializeObject(aryReqData, 0, iOffset)
                        End While
                    End If
                    ' Receive returning 0 means the peer closed the connection. Either exit leaves
                    ' the inner loop, and the outer loop reconnects after the back-off sleep.
                    If Not ClientSocket.Connected Then Exit While
                    If iResult = 0 Then Exit While
                End While
            Catch ex As Exception
                ' Any failure, such as DNS, connect, receive or deserialize, reports the server as
                ' inactive and throws away partial frame bytes, so the next connection starts with
                ' an empty buffer.
                m_bHoldLsi = False
                SetServerActivity(serverchar, port, False)
                iOffset = 0
                iResult = 0
            End Try
            ' Runs after every round, whether it ended normally or not. Counts 1–2 sleep 1 s, 3–9
            ' sleep 30 s, 10–19 sleep 1 min, 20–39 sleep 10 min, and 40 or more sleep 30 min.
            ' After a session that received data the counter was 0, so the first retry waits only
            ' 1 s.
            iFailedAttempts += 1
            If iFailedAttempts < 3 Then
                System.Threading.Thread.Sleep(1000)
            ElseIf iFailedAttempts >= 3 And iFailedAttempts < 10 Then
                System.Threading.Thread.Sleep(30000)
            ElseIf iFailedAttempts >= 10 And iFailedAttempts < 20 Then
                System.Threading.Thread.Sleep(60000)
            ElseIf iFailedAttempts >= 20 And iFailedAttempts < 40 Then
                System.Threading.Thread.Sleep(600000)
            ElseIf iFailedAttempts >= 40 Then
                System.Threading.Thread.Sleep(1800000)
            End If
        End While
    End Sub

#End Region

#Region " Handle events "
    ''' <summary>
    ''' Handles server events when they're received.
    ''' </summary>
    ''' <param name="sei"></param>
    ''' <remarks></remarks>
    Private Sub HandleReceivedEvent(ByRef sei As [LIB].ServerEventItem)
        ' Write event to event viewer.
        EventsNode.AddNewEvent(sei)
        ' Wrapper passed to the scrolling viewer. Map, lane and service-queue consumers get the
        ' bare event.
        Dim seiext As New [LIB].ServerEventItemExtended
        seiext.ServerItem = sei
        ' Events go to the viewers shown and/or m_aryActionsToService. Many types carry an
        ' audience selector (0 all users, 1 listed users, 2 groups) in iData1 or iData3. The
        ' meaning of each value differs by type, as noted below.
        Select Case sei.GetEvent
            Case [LIB].ServerEventItem.EventType.AlarmChange
                FacilityMapShow.NewAlarmEvent(sei)
                ' The lane viewer only receives alarm-type events when invalid-access viewing is
                ' turned on.
                If UI.LaneConfig.IsViewInvalidAccess Then
                    UI.LaneViewer.m_lstLaneEvents.Add(sei)
                End If
                ScrollingEventViewer.NewEvent(seiext)
            Case [LIB].ServerEventItem.EventType.AccessValid
                FacilityMapShow.NewEntryEvent(sei)
                If UI.LaneConfig.IsViewValidAccess Then
                    UI.LaneViewer.m_lstLaneEvents.Add(sei)
                End If
                ScrollingEventViewer.NewEvent(seiext)
            Case [LIB].ServerEventItem.EventType.Auxiliary
                FacilityMapShow.NewEntryEvent(sei)
                ScrollingEventViewer.NewEvent(seiext)
            Case [LIB].ServerEventItem.EventType.AuxiliaryAbnormal
                FacilityMapShow.NewEntryEvent(sei)
                ScrollingEventViewer.NewEvent(seiext)
            Case [LIB].ServerEventItem.EventType.AuxiliaryTamper
                FacilityMapShow.NewAlarmEvent(sei)
                If UI.LaneConfig.IsViewInvalidAccess Then
                    UI.LaneViewer.m_lstLaneEvents.Add(sei)
                End If
                ScrollingEventViewer.NewEvent(seiext)
            Case [LIB].ServerEventItem.EventType.UpdateModuleEvent
                m_aryActionsToService.Add(sei)
            Case [LIB].ServerEventItem.EventType.UpdateModuleEventFromClient
                m_aryActionsToService.Add(sei)
            Case [LIB].ServerEventItem.EventType.AccessInvalid
                ' When iData2 is positive, the event is queued only if the current user is listed
                ' in strData2. Otherwise it is queued for everyone. In both cases it is shown in
                ' the scroller.
                If sei.iData2 > 0 Then
                    If IsUserInString(sei.strData2) Then
                        m_aryActionsToService.Add(sei)
                    End If
                Else
                    m_aryActionsToService.Add(sei)
                End If
                ScrollingEventViewer.NewEvent(seiext)
            Case [LIB].ServerEventItem.EventType.RealTimeEvent
                ' The selector is in iData1. A value outside 0–2 is neither queued nor shown.
                Select Case sei.iData1
                    Case 0
                        m_aryActionsToService.Add(sei)
                        ScrollingEventViewer.NewEvent(seiext)
                        ' send to all users
                    Case 1
                        ' check if user's associated events
                        If IsUserInString(sei.strData1) Then
                            m_aryActionsToService.Add(sei)
                            ScrollingEventViewer.NewEvent(seiext)
                        End If
                    Case 2
                        ' check if user in group(s)
                        If Not IsThisCurrentUserGroup(sei.strData1, MainLayoutControl.GetServerIDFromCameraID(sei.iData2, MainLayoutControl.m_aryLsi)) Then
                            Exit Sub
                        End If
                        m_aryActionsToService.Add(sei)
                        ScrollingEventViewer.NewEvent(seiext)
                End Select
            Case [LIB].ServerEventItem.EventType.AudioRealtimeControlModule
                ' send to all users
                m_aryActionsToService.Add(sei)
            Case [LIB].ServerEventItem.EventType.CounterGroupChange, [LIB].ServerEventItem.EventType.CounterValueChanged
                ' When this option is set, counter events are dropped before any viewer or queue
                ' sees them.
                If m_mOptions.BlockLiveWindowAction Then Exit Sub
                Select Case sei.iData1
                    Case 0
                        m_aryActionsToService.Add(sei)
                        ScrollingEventViewer.NewEvent(seiext)
                        ' send to all users
                    Case 1
                        ' check if user's associated events
                        If IsUserInString(sei.strData1) Then
                            m_aryActionsToService.Add(sei)
                            ScrollingEventViewer.NewEvent(seiext)
                        End If
                    Case 2
                        ' check if user in group(s)
                        If Not IsThisCurrentUserGroup(sei.strData1, MainLayoutControl.GetServerIDFromCameraID(sei.iData2, MainLayoutControl.m_aryLsi)) Then
                            Exit Sub
                        End If
                        m_aryActionsToService.Add(sei)
                        ScrollingEventViewer.NewEvent(seiext)
                End Select
            Case [LIB].ServerEventItem.EventType.PanicAlarmEvent
                ' iData1 is the panic ID. iData2 selects off, on (also queued) or heartbeat. The
                ' scroller shows the event whatever the value.
                Select Case sei.iData2
                    Case 0  ' deactivate alarm event
                        PanicAlarmManager.SetPanicAlarmStatus(sei.iData1, False)
                    Case 1
                        PanicAlarmManager.SetPanicAlarmStatus(sei.iData1, True)
                        m_aryActionsToService.Add(sei)
                    Case 2
                        PanicAlarmManager.PanicHeartbeat(sei.iData1)
                End Select
                ScrollingEventViewer.NewEvent(seiext)
            Case [LIB].ServerEventItem.EventType.LiveStreamOn
                ' send to all users
                m_aryActionsToService.Add(sei)
                ScrollingEventViewer.NewEvent(seiext)
            Case [LIB].ServerEventItem.EventType.LiveStreamOff
                ' send to all users
                m_aryActionsToService.Add(sei)
                ScrollingEventViewer.NewEvent(seiext)
            Case [LIB].ServerEventItem.EventType.LaneConfiguration
                ' send to all users
                m_aryActionsToService.Add(sei)
                ScrollingEventViewer.NewEvent(seiext)
            Case [LIB].ServerEventItem.EventType.ManualAlarm
                ' send to all users
                m_aryActionsToService.Add(sei)
                ScrollingEventViewer.NewEvent(seiext)
            Case [LIB].ServerEventItem.EventType.ServerViewerServer_TaskMessageDismiss
                ' Only selector 1 filters here. This event is never queued; passing the check just
                ' plays the task sound.
                Select Case sei.iData3
                    Case 0
                    Case 1 'send to all users and check user
                        If Not IsUserInString(sei.strData1) Then Exit Sub
                    Case 2
                End Select
                ' Modes other than Beep and AudioFile play nothing.
                If m_mOptions.CurrentAudioMode = AudioMode.Beep Then
                    Beep()
                ElseIf m_mOptions.CurrentAudioMode = AudioMode.AudioFile Then
                    VI.PlayAudioFile(m_mOptions.TaskAudioFile)
                End If
            Case [LIB].ServerEventItem.EventType.TaskMessageNameNeeded
                ' Unlike RealTimeEvent, here 0 checks the user list, 1 passes everyone, and 2
                ' checks groups using iData1 directly as the server ID.
                If m_mOptions.BlockRulesMessagePopups Then Exit Sub
                Select Case sei.iData3
                    Case 0
                        ' check if task is in this users list
                        If Not IsUserInString(sei.strData1) Then Exit Sub
                    Case 1
                        Exit Select
                    Case 2
                        ' check if this user is in a groups used.
                        If Not IsThisCurrentUserGroup(sei.strData1, sei.iData1) Then Exit Sub
                End Select
                m_aryActionsToService.Add(sei)
                ScrollingEventViewer.NewEvent(seiext)

            Case [LIB].ServerEventItem.EventType.AlarmInputMultiDevice
                Select Case sei.iData1
                    Case 0
                        ' send to all users
                        m_aryActionsToService.Add(sei)
                    Case 1
                        ' check if user's associated events
                        If IsUserInString(sei.strData1) Then
                            m_aryActionsToService.Add(sei)
                        End If
                    Case 2
                        ' check if user in group(s)
                        If Not IsThisCurrentUserGroup(sei.strData1, MainLayoutControl.GetServerIDFromCameraID(sei.iData2, MainLayoutControl.m_aryLsi)) Then
                            Exit Sub
                        End If
                        m_aryActionsToService.Add(sei)
                End Select
            Case [LIB].ServerEventItem.EventType.ScreenLayoutSwitch, [LIB].ServerEventItem.EventType.DefaultDirectory, [LIB].ServerEventItem.EventType.DefaultDirectorySwitch
                ' Here 1 means all users and 0 the user list. Any other selector value also falls
                ' through and is queued.
                If Not m_mOptions.BlockRulesLayoutSwitch Then 'if true, will not proceed with the switch!!!
                    Select Case sei.iData3
                        Case 1
                            ' send to all users
                        Case 0
                            ' check if user's associated events
                            If Not IsUserInString(sei.strData1) Then Exit Sub
                        Case 2
                            ' check if user in group(s)
                            If Not IsThisCurrentUserGroup(sei.strData1, sei.iData1) Then Exit Sub
                    End Select
                    m_aryActionsToService.Add(sei)
                    ScrollingEventViewer.NewEvent(seiext)
                End If
            Case [LIB].ServerEventItem.EventType.GotoMapSpecificCameraOverlay
                ' Selector values other than 0–2 are also queued and shown.
                Select Case sei.iData3
                    Case 0
                        ' send to all users
                    Case 1
                        ' check if user's associated events
                        If Not IsUserInString(sei.strData1) Then Exit Sub
                    Case 2
                        ' check if user in group(s)
                        If Not IsThisCurrentUserGroup(sei.strData1, MainLayoutControl.GetServerIDFromCameraID(sei.iData2, MainLayoutControl.m_aryLsi)) Then Exit Sub
                End Select
                m_aryActionsToService.Add(sei)
                ScrollingEventViewer.NewEvent(seiext)
            Case [LIB].ServerEventItem.EventType.ErrorMessage
                Dim icon As MessageBoxIcon

                Dim strSender As String = sei.strData1
                Dim strTitle As String = sei.strData2
                Dim strMsg As String = sei.strData3
                icon = MessageBoxIcon.Information

                ' A non-zero iData1 is cast straight to a MessageBoxIcon value.
                If Not sei.iData1 = 0 Then icon = sei.iData1

                ' MessageBox.Show is modal, so this receive thread waits until the box is closed
                ' before handling later frames. An empty message shows nothing and is not logged.
                If strMsg.Length > 0 Then
                    MessageBox.Show(strMsg, strTitle, MessageBoxButtons.OK, icon)
                    ScrollingEventViewer.NewEvent(seiext)
                End If
            Case [LIB].ServerEventItem.EventType.mClientAutoUpdate
                Dim lsiAbout As UI.LocalServerItem = Nothing
                ' The download folder is relative to the current directory, which is read again on
                ' each call.
                If Not System.IO.Directory.Exists(CurDir() & "\Temp") Then
                    System.IO.Directory.CreateDirectory(CurDir() & "\Temp")
                End If
                Dim strLocalName As String = CurDir() & "\Temp\" & sei.strData2
                Dim strServerName As String = sei.strData2
                Select Case sei.iData3
                    Case 0
                        ' send to all users

                    Case 1
                        ' check if user's associated events

                        If Not IsUserInString(sei.strData1) Then Exit Sub
                    Case 2
                        ' check if user in group(s)

                        If Not IsThisCurrentUserGroup(sei.strData1, sei.iData1) Then Exit Sub
                End Select
                ScrollingEventViewer.NewEvent(seiext)
                If Not IsPathInFolder(strLocalName, CurDir() & "\Temp") Then Exit Sub
                ' Only the first connected server whose ServerID equals iData1 is used. The file
                ' is fetched through the command channel and then started without a window.
                For Each lsiAbout In MainLayoutControl.m_aryLsi
                    If Not lsiAbout.Server Is Nothing Then
                        If lsiAbout.Server.ServerID = sei.iData1 Then
                            UI.CommandChannelCommands.AutoUpdate(strServerName, strLocalName, lsiAbout)
                            Dim prc As New Process
                            prc.StartInfo.FileName = strLocalName
                            prc.StartInfo.CreateNoWindow = True
                            prc.Start()
                            Exit Sub
                        End If
                    End If
                Next
            Case [LIB].ServerEventItem.EventType.UpdateAllViewers
                ScrollingEventViewer.NewEvent(seiext)
            Case [LIB].ServerEventItem.EventType.AuxiliaryChangeAndAlarm
                ScrollingEventViewer.NewEvent(seiext)
                m_aryActionsToService.Add(sei)
            Case [LIB].ServerEventItem.EventType.UserGroupChanged
                ' Queued only for a connected server matching ServerUniqueID whose user name
                ' equals strData1, ignoring case. Several items with the same ServerID each queue
                ' it again.
                For Each lsiAbout As UI.LocalServerItem In MainLayoutControl.m_aryLsi
                    If Not lsiAbout.Server Is Nothing Then
                        If sei.ServerUniqueID = lsiAbout.Server.ServerID Then
                            If m_mOptions.CurrentUserName.ToLower = sei.strData1.ToLower Then
                                m_aryActionsToService.Add(sei)
                            End If
                        End If
                    End If
                Next
            Case Else
                ' The main window's timer services the other events (alarm windows, live alarms,
                ' layout switches, messages ...).
                m_aryActionsToService.Add(sei)
        End Select
    End Sub

    ''' <summary>
    ''' Check if user exists in string with one layer of group recognition "usergroupname1,usergroupname2"
    ''' </summary>
    ''' <param name="strIn"></param>
    ''' <returns></returns>
    ''' <remarks>A user may exist in more than one group.</remarks>
    Private Shared Function IsPathInFolder(ByVal strPath As String, ByVal strFolder As String) As Boolean
        Try
            Dim strBase As String = System.IO.Path.GetFullPath(strFolder).TrimEnd(System.IO.Path.DirectorySeparatorChar) & System.IO.Path.DirectorySeparatorChar
            Dim strFull As String = System.IO.Path.GetFullPath(strPath)
            Return strFull.Length > strBase.Length AndAlso strFull.StartsWith(strBase, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Shared Function IsUserInString(ByVal strIn As String) As Boolean
        If strIn Is Nothing Then Return False
        Dim strArray As String() = strIn.Split(",")
        For Each thing As String In strArray
            If UserDisplayName(m_mOptions.CurrentUserName).ToLower.Trim = thing.ToLower.Trim Then Return True
        Next
        Return False
    End Function


    ''' <summary>
    ''' Checks each string and each ViewGroups variable to determine if 1 group reference matches.
    ''' </summary>
    ''' <param name="strIn">The string of group names to be searched.</param>
    ''' <param name="iServerID">The Server ID of the server that contains the camera/group.</param>
    ''' <remarks></remarks>
    Private Function IsThisCurrentUserGroup(ByVal strIn As String, ByVal iServerID As Integer) As Boolean
        ' With no break, the last item whose ServerID matches wins. An unknown server returns
        ' False. The user's groups come from that server as a comma list, and any trimmed,
        ' case-insensitive match with strIn returns True.
        If strIn Is Nothing Then Return False
        Dim lsiUsing As UI.LocalServerItem = Nothing
        For Each lsiLoop As UI.LocalServerItem In MainLayoutControl.m_aryLsi
            If Not lsiLoop.Server Is Nothing Then
                If iServerID = lsiLoop.Server.ServerID Then
                    lsiUsing = lsiLoop
                End If
            End If
        Next
        If lsiUsing Is Nothing Then Return False

        Dim strUsersGroups = UI.CommandChannelCommands.GetUserGroups(lsiUsing)
        Dim strUsers() As String = strUsersGroups.Split(",")
        Dim strGroups() As String = strIn.Split(",")
        For Each groupsUsers As String In strUsers
            For Each groupsList As String In strGroups
                If groupsList.Trim.ToLower = groupsUsers.Trim.ToLower() Then
                    Return True
                End If
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' Sends server activity, whether active or inactive, to the command channel.
    ''' </summary>
    ''' <param name="strIP">The ip address of the server.</param>
    ''' <param name="iPort">The port of the server.</param>
    ''' <param name="bActive">Whether the server is active or inactive.</param>
    ''' <remarks></remarks>
    Private Shared Sub SetServerActivity(ByVal strIP As String, ByVal iPort As Integer, ByVal bActive As Boolean)
        ' Builds a ViewingResume or ViewingPauseCompletely event carrying the port and host
        ' string, for the main window to service. A failure to queue it is ignored.
        Dim seiActivity As New [LIB].ServerEventItem
        If bActive Then
            seiActivity.GetEvent = [LIB].ServerEventItem.EventType.ViewingResume
        Else
            seiActivity.GetEvent = [LIB].ServerEventItem.EventType.ViewingPauseCompletely
        End If
        seiActivity.iData1 = iPort
        seiActivity.strData1 = strIP
        Try
            m_aryActionsToService.Add(seiActivity)
        Catch ex As Exception

        End Try

    End Sub


#End Region

    Public Function IsLsiInEventList(ByRef lsi As UI.LocalServerItem) As Boolean
        Return False
    End Function

    Public Shared Function UserDisplayName(ByVal strIn As String) As String
        Dim strOut As String = strIn
        If strOut.Contains("\") Then
            If strOut.Length > strOut.IndexOf("\") + 1 Then
                strOut = strOut.Substring(strOut.IndexOf("\") + 1)
            End If
        End If
        Return strOut
    End Function

#End Region

End Class
