' Builds the camera context menu and gives shared lookups over the list of LocalServerItem entries
' (servers, their cameras and layouts) and over the server and camera layout items of the current
' universal layout. The shared members read class-wide state, mainly m_CurrentVIUniversalLayout
' and m_aryLsi, which the constructor sets. Pause, unpause, tour stepping and the streaming
' timeout check all walk every CameraLayoutItem of every ServerLayoutItem in that layout. For
' pause and unpause, the stream manager is told to reset pause once per server layout, after that
' layout's cameras have been flagged. Small parsers pull numeric fields out of delimited strings.
Imports Elvivex.LIB
Imports Elvivex.UI
Imports Elvivex.RES

Partial Public Class MainLayoutControl

#Region " Classwide Variables "

    'VMS internal variables

    Private m_bNotInitialized As Boolean = True

#End Region

#Region " Classwide Functions "

#Region "ContextMenu"

    ''' <summary>
    ''' Builds a new menu on each call, so the HideSnapShot and UseMaintenaceMode options take
    ''' effect as they stand at that moment. Menus that already exist keep the items they were built
    ''' with. Being Shared, it can only wire shared handlers.
    ''' </summary>
    Public Shared Function GetMenu() As ContextMenuStrip
        Dim ctxMenuMain As New ContextMenuStrip
        Dim menustrip As ToolStripMenuItem
        Dim seperator As ToolStripSeparator

        ' The single menustrip variable is reused for every item, so each item's Text, Add and
        ' AddHandler must all run before the variable is pointed at the next new item.
        menustrip = New ToolStripMenuItem
        menustrip.Text = My.Resources.FullScreen
        ctxMenuMain.Items.Add(menustrip)
        AddHandler menustrip.Click, AddressOf FullScreen

        menustrip = New ToolStripMenuItem
        menustrip.Text = My.Resources.LiveWindow
        ctxMenuMain.Items.Add(menustrip)
        AddHandler menustrip.Click, AddressOf LiveWindow
        menustrip = New ToolStripMenuItem
        menustrip.Text = My.Resources.LiveAudio
        ctxMenuMain.Items.Add(menustrip)
        AddHandler menustrip.Click, AddressOf LiveAudio

        menustrip = New ToolStripMenuItem
        menustrip.Text = My.Resources.RecentHistory
        ctxMenuMain.Items.Add(menustrip)
        ' The recent-history item opens Last30SecVideo.
        AddHandler menustrip.Click, AddressOf Last30SecVideo


        menustrip = New ToolStripMenuItem
        menustrip.Text = My.Resources.RecordedFiles
        ctxMenuMain.Items.Add(menustrip)
        AddHandler menustrip.Click, AddressOf GoToRecordedMediaFiles

        seperator = New ToolStripSeparator
        ctxMenuMain.Items.Add(seperator)

        ' Print and save appear only while HideSnapShot is False. Send and Properties are always
        ' added.
        If (MonitorStation.m_mOptions.HideSnapShot = False) Then
            menustrip = New ToolStripMenuItem
            menustrip.Text = My.Resources.PrintImage
            ctxMenuMain.Items.Add(menustrip)
            AddHandler menustrip.Click, AddressOf PrintImage
            menustrip = New ToolStripMenuItem
            menustrip.Text = My.Resources.SaveImage
            ctxMenuMain.Items.Add(menustrip)
            AddHandler menustrip.Click, AddressOf SaveImage
        End If

        menustrip = New ToolStripMenuItem
        menustrip.Text = My.Resources.Send
        ctxMenuMain.Items.Add(menustrip)
        AddHandler menustrip.Click, AddressOf SendImageOut

        If MonitorStation.m_mOptions.UseMaintenaceMode Then
            menustrip = New ToolStripMenuItem
            menustrip.Text = My.Resources.UpdateMaintenance
            ctxMenuMain.Items.Add(menustrip)
            AddHandler menustrip.Click, AddressOf LoadMaintenanceRecord
        End If

        seperator = New ToolStripSeparator
        ctxMenuMain.Items.Add(seperator)

        menustrip = New ToolStripMenuItem
        menustrip.Text = My.Resources.Properties
        ctxMenuMain.Items.Add(menustrip)
        AddHandler menustrip.Click, AddressOf CameraInformation


        ctxMenuMain.Tag = ""

        Return ctxMenuMain
    End Function

    Public Sub UpdateIcons()
        ' Does nothing when no layout is loaded.
        If m_CurrentVIUniversalLayout Is Nothing Then Exit Sub
        m_CurrentVIUniversalLayout.UpdateMotionIcons()
    End Sub

    ''' <summary>
    ''' Stores the list in m_aryLsi, which the shared lookups below also read, so the field is
    ''' class-wide. Constructing any instance replaces the list that every shared method sees.
    ''' </summary>
    Public Sub New(ByRef aryList As ArrayList)
        m_aryLsi = aryList
    End Sub

    ''' <summary>
    ''' Reports 0 by 0 when there is no streaming player, so callers can tell it is absent.
    ''' </summary>
    Public Sub GetCurrentPlayerSize(ByRef iWidth As Integer, ByRef iHeight As Integer)
        If Not m_iPlayerStreamingControl Is Nothing Then
            iWidth = m_iPlayerStreamingControl.Width
            iHeight = m_iPlayerStreamingControl.Height
        Else
            iWidth = 0
            iHeight = 0
        End If
    End Sub

    Public Sub SetFullScreenFileStreaming(ByVal FSWidth As Integer, ByVal FSHeight As Integer)
        If Not m_iPlayerStreamingControl Is Nothing Then
            ' Leaves 200 pixels below the player, e.g. a 1080-high screen gives an 880-high
            ' player, at scale 1.0.
            m_iPlayerStreamingControl.SetiPlayerControlSize(FSWidth, FSHeight - 200, 1.0)
        End If
    End Sub

    Public Sub SetFileStreamingBackToDefault()
        If Not m_iPlayerStreamingControl Is Nothing Then
            ' Height is the option height minus 25 but never below 160, e.g. 480 gives 455 and 150
            ' gives 160.
            m_iPlayerStreamingControl.SetiPlayerControlSize(MonitorStation.m_mOptions.iPlayerWidth, Math.Max(160, MonitorStation.m_mOptions.iPlayerHeight - 25), 1.0)
        End If
    End Sub

    Public Sub DisconnectServer(ByVal iServerID As Integer)
        If m_CurrentVIUniversalLayout Is Nothing Then Exit Sub

        For Each sl As ServerLayoutItem In m_CurrentVIUniversalLayout.ServerLayoutCollection.Values

            ' Removes only the first matching server layout. Exiting straight after Remove stops
            ' the For Each from going on over a collection that has just changed.
            If sl.LSI.Server.ServerID = iServerID Then m_CurrentVIUniversalLayout.ServerLayoutCollection.Remove(sl) : Exit Sub
        Next

    End Sub

    ''' <summary>
    ''' Sets AnalogPtz to the opposite of bLock on the item with this ID. Exit For leaves only the
    ''' inner loop, so the remaining server layouts are still scanned. Any exception is swallowed,
    ''' leaving items already changed as they are.
    ''' </summary>
    Public Shared Sub SetCliPtzBlockByID(ByVal iLayoutID As ULong, ByVal bLock As Boolean)
        Try
            If m_CurrentVIUniversalLayout Is Nothing Then Exit Sub
            For Each sl As ServerLayoutItem In m_CurrentVIUniversalLayout.ServerLayoutCollection.Values
                For Each cl As CameraLayoutItem In sl.CameraLayoutCollection
                    If cl.CameraLayoutItemID = iLayoutID Then cl.AnalogPtz = Not bLock : Exit For
                Next
            Next
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Returns Nothing when no layout is loaded or an exception occurs. Because Exit For ends only
    ''' the inner loop, a duplicate ID in a later server layout overwrites an earlier match.
    ''' </summary>
    Public Shared Function GetCameraLayoutByID(ByVal iLayoutID As ULong) As CameraLayoutItem
        Dim clReturn As CameraLayoutItem = Nothing
        Try
            If m_CurrentVIUniversalLayout Is Nothing Then Exit Function
            For Each sl As ServerLayoutItem In m_CurrentVIUniversalLayout.ServerLayoutCollection.Values
                For Each cl As CameraLayoutItem In sl.CameraLayoutCollection
                    If cl.CameraLayoutItemID = iLayoutID Then clReturn = cl : Exit For
                Next
            Next
        Catch ex As Exception
        End Try
        Return clReturn
    End Function

    ''' <summary>
    ''' Only a sender whose exact type is PictureBox (not a subclass) gets the motion-off image.
    ''' RemoveHandles unhooks this handler from motion-indicator controls.
    ''' </summary>
    Public Shared Sub ResetMotionIndicator(ByVal sender As Object, ByVal e As EventArgs)
        If sender.GetType Is GetType(PictureBox) Then
            DirectCast(sender, PictureBox).Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.MotionIndicator_off)
        End If
    End Sub


    ''' <summary>
    ''' Returns the first camera with the given ID on the server with the given ID, searching servers
    ''' in list order and skipping entries without a Server; Nothing if none.
    ''' </summary>
    Public Shared Function GetCameraFromAryLsi(ByVal iServerID As Integer, ByVal iCameraID As Integer, ByRef aryLsi As ArrayList) As Elvivex.LIB.Camera
        Dim retCamera As Elvivex.LIB.Camera = Nothing
        For Each lsi2 As LocalServerItem In aryLsi
            If Not lsi2.Server Is Nothing AndAlso lsi2.Server.ServerID = iServerID Then
                Dim server As Elvivex.LIB.Server = lsi2.Server
                For Each c As Elvivex.LIB.Camera In server.Cameras
                    If c.CameraID = iCameraID Then retCamera = c : Return retCamera
                Next
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Ignores which server the camera belongs to. It returns the first camera with the ID in list
    ''' order across all servers that have one.
    ''' </summary>
    Public Shared Function GetCameraFromAryLsi(ByVal iCameraID As Integer, ByRef aryLsi As ArrayList) As Elvivex.LIB.Camera
        Dim retCamera As Elvivex.LIB.Camera = Nothing
        For Each lsi2 As LocalServerItem In aryLsi
            If Not lsi2.Server Is Nothing Then
                Dim server As Elvivex.LIB.Server = lsi2.Server
                For Each c As Elvivex.LIB.Camera In server.Cameras
                    If c.CameraID = iCameraID Then retCamera = c : Return retCamera
                Next
            End If
        Next

        Return Nothing
    End Function

    Public Shared Function GetServerIDFromCameraID(ByVal iCameraID As Integer, ByRef arylsi As ArrayList) As Integer
        ' Nothing for an Integer is 0, so 0 is returned when no camera matches.
        Dim retID As Integer = Nothing


        For Each lsi2 As LocalServerItem In arylsi
            Dim server As Elvivex.LIB.Server
            If Not lsi2.Server Is Nothing Then
                server = lsi2.Server
                For Each c As Elvivex.LIB.Camera In server.Cameras
                    ' The scan goes on after a match, so when several servers list the same camera
                    ' ID, the last one in list order wins.
                    If c.CameraID = iCameraID Then retID = server.ServerID
                Next
            End If
        Next

        Return retID
    End Function


    ''' <summary>
    ''' Entries with no LayoutArray are skipped, and the first layout with the ID in list order is
    ''' returned.
    ''' </summary>
    Public Shared Function GetLayoutByLayoutID(ByVal aryLsi As ArrayList, ByVal iLayoutID As Integer) As Elvivex.LIB.LayoutClass

        For Each lsi2 As LocalServerItem In aryLsi
            If lsi2.LayoutArray Is Nothing = False Then
                For Each l As Elvivex.LIB.LayoutClass In lsi2.LayoutArray
                    If l.LayoutID = iLayoutID Then Return l
                Next
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the first server entry in list order whose cameras include the ID, or Nothing.
    ''' </summary>
    Public Shared Function GetLsiByCameraID(ByRef aryLsi As ArrayList, ByVal iCameraID As Integer) As LocalServerItem
        Dim tmpLSI As LocalServerItem = Nothing

        For Each lsi2 As LocalServerItem In aryLsi
            If lsi2.Server Is Nothing = False Then
                For Each c As Elvivex.LIB.Camera In lsi2.Server.Cameras
                    If c.CameraID = iCameraID Then tmpLSI = lsi2 : Return tmpLSI
                Next

            End If

        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' The Long lUID is compared with ServerID, and entries without a Server are skipped.
    ''' </summary>
    Public Shared Function GetLsiByServerID(ByRef aryLsi As ArrayList, ByVal lUID As Long) As LocalServerItem
        Dim tmpLSI As LocalServerItem = Nothing

        For Each lsi2 As LocalServerItem In aryLsi
            If Not lsi2.Server Is Nothing Then
                If lsi2.Server.ServerID = lUID Then tmpLSI = lsi2 : Return tmpLSI
            End If

        Next

        Return Nothing
    End Function

    Public Shared Function GetLsiByLsiID(ByRef aryLsi As ArrayList, ByVal lUID As Long) As LocalServerItem
        Dim tmpLSI As LocalServerItem = Nothing

        For Each lsi2 As LocalServerItem In aryLsi
            ' Entries without a Server are skipped even if their LocalID would match.
            If Not lsi2.Server Is Nothing Then
                If lsi2.LocalID = lUID Then tmpLSI = lsi2 : Return tmpLSI
            End If

        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Moves every tour camera in the current layout one step forward. It does nothing when no
    ''' layout or collection exists.
    ''' </summary>
    Public Shared Sub NextCameraInTour()

        If Not m_CurrentVIUniversalLayout Is Nothing Then
            If Not m_CurrentVIUniversalLayout.ServerLayoutCollection Is Nothing Then
                For Each sl As ServerLayoutItem In m_CurrentVIUniversalLayout.ServerLayoutCollection.Values
                    For Each cl As CameraLayoutItem In sl.CameraLayoutCollection
                        If cl.IsTourCamera Then cl.NextCameraOnTour()
                    Next
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Without a button, queues a PAUSE event with iData1 = 0 for the service. With a button, it
    ''' only changes the button's image and sets its Tag to "Paused", queuing nothing. Both paths
    ''' set m_bPaused and pause every camera.
    ''' </summary>
    Public Shared Sub SetToPaused(Optional ByRef tsbPause As ToolStripButton = Nothing)
        m_bPaused = True
        If tsbPause Is Nothing Then
            Dim sei As New ServerEventItem
            sei.GetEvent = ServerEventItem.EventType.PAUSE
            sei.iData1 = 0
            MonitorStation.m_aryActionsToService.Add(sei)
        Else
            tsbPause.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Pause_Down)
            tsbPause.Tag = "Paused"
        End If

        If Not m_CurrentVIUniversalLayout Is Nothing Then
            If Not m_CurrentVIUniversalLayout.ServerLayoutCollection Is Nothing Then

                For Each sl As ServerLayoutItem In m_CurrentVIUniversalLayout.ServerLayoutCollection.Values
                    For Each cl As CameraLayoutItem In sl.CameraLayoutCollection


                        cl.Pause = True

                    Next
                    ' Called once per server layout, after all of its cameras have Pause set, so
                    ' the stream manager sees the new values.
                    m_MainDataStreamManager.ResetPause(sl)

                Next
            End If

        End If

    End Sub

    Public Sub SetToUnpaused()
        m_bPaused = False
        ' Restarts the window that TimeoutCheck measures, so unpaused cameras are not paused again
        ' on the next check.
        m_dtLastLayoutTime = Now
        If Not m_CurrentVIUniversalLayout Is Nothing Then
            If Not m_CurrentVIUniversalLayout.ServerLayoutCollection Is Nothing Then

                For Each sl As ServerLayoutItem In m_CurrentVIUniversalLayout.ServerLayoutCollection.Values
                    For Each cl As CameraLayoutItem In sl.CameraLayoutCollection

                        cl.Pause = False
                    Next
                    m_MainDataStreamManager.ResetPause(sl)
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Joins "serverID - cameraID" pieces with commas, in IndexID order from 0 up to the largest
    ''' IndexID. For example, items at 0 and 2 give two pieces and position 1 is skipped. The comma
    ''' is added only for positions above 0, so items at 1 and 2 give a result starting with a
    ''' comma.
    ''' </summary>
    Private Shared Function GetClassStringFromUniversal() As String
        Dim sReturn As String = String.Empty
        Dim aryClis As New List(Of CameraLayoutItem)
        Dim cli3 As CameraLayoutItem = Nothing
        Dim iMax As Integer = 0

        If Not m_CurrentVIUniversalLayout Is Nothing Then
            For Each sl As ServerLayoutItem In m_CurrentVIUniversalLayout.ServerLayoutCollection.Values
                For Each cl As CameraLayoutItem In sl.CameraLayoutCollection
                    aryClis.Add(cl)
                Next

            Next
        End If
        For Each cli As CameraLayoutItem In aryClis
            If iMax < cli.IndexID Then iMax = cli.IndexID

        Next

        For i As Integer = 0 To iMax
            cli3 = Nothing
            For Each cli As CameraLayoutItem In aryClis
                ' With duplicate IndexIDs, the last item in collection order is the one used.
                If i = cli.IndexID Then cli3 = cli
            Next

            If Not cli3 Is Nothing Then
                If i > 0 Then sReturn += ","
                sReturn += GetServerIDFromCameraID(cli3.CameraID, m_aryLsi).ToString + " - " & cli3.CameraID
            End If

        Next

        Return sReturn
    End Function

    Public Shared Sub SetMainLayoutToFM()
        m_iLastLayoutType = MainLayoutControl.DisplayType.FacilityMap
    End Sub

    ''' <summary>
    ''' Returns CamLayout entries ordered by IndexID. Unlike the string builder, every item at a
    ''' position is added, so duplicate IndexIDs all appear. c and lsi are Nothing when the camera
    ''' is missing from m_aryLsi.
    ''' </summary>
    Private Shared Function GetCameraArrayUniversal() As ArrayList
        Dim aryReturn As New ArrayList
        Dim cl As CamLayout
        Dim aryClis As New List(Of CameraLayoutItem)
        Dim iMax As Integer = 0

        If Not m_CurrentVIUniversalLayout Is Nothing Then
            For Each sl As ServerLayoutItem In m_CurrentVIUniversalLayout.ServerLayoutCollection.Values
                For Each cli As CameraLayoutItem In sl.CameraLayoutCollection
                    aryClis.Add(cli)
                Next

            Next
        End If

        For Each cli As CameraLayoutItem In aryClis
            If iMax < cli.IndexID Then iMax = cli.IndexID

        Next

        ' Rescans the whole list for each position from 0 to iMax, so the work grows with
        ' positions times items.
        For i As Integer = 0 To iMax
            For Each cli As CameraLayoutItem In aryClis
                If cli.IndexID = i Then
                    cl = New CamLayout
                    cl.c = GetCameraFromAryLsi(cli.CameraID, m_aryLsi)
                    cl.lsi = GetLsiByCameraID(m_aryLsi, cli.CameraID)

                    aryReturn.Add(cl)
                End If
            Next
        Next

        Return aryReturn

    End Function

    ''' <summary>
    ''' Elapsed time is the minutes since the last layout time, rounded to whole minutes on
    ''' assignment. Example: last layout at 10:00, now 10:07 gives 7; servers with timeouts 5 and 10
    ''' mean 5 &lt; 7 pauses every camera in the layout, and since the largest timeout, 10, is not
    ''' below 7, the reference time is kept. A timeout of 0 or less never pauses.
    ''' </summary>
    Public Shared Sub TimeoutCheck()
        Dim iThresh As Integer = CInt(Now.Subtract(m_dtLastLayoutTime).TotalMinutes)
        Dim iMax As Integer = 0
        If m_CurrentVIUniversalLayout Is Nothing Then Exit Sub
        For Each lsi As LocalServerItem In m_aryLsi
            If Not lsi.Server Is Nothing Then
                ' Any single server whose positive timeout is exceeded pauses the cameras of every
                ' server layout, not just its own.
                If lsi.Server.ClientStreamingTimeout > 0 Then
                    If iMax < lsi.Server.ClientStreamingTimeout Then iMax = lsi.Server.ClientStreamingTimeout
                    If lsi.Server.ClientStreamingTimeout < iThresh Then
                        For Each sl As ServerLayoutItem In m_CurrentVIUniversalLayout.ServerLayoutCollection.Values
                            For Each cl As CameraLayoutItem In sl.CameraLayoutCollection
                                cl.Pause = True
                            Next
                        Next
                    End If
                End If
            End If

        Next
        ' Also true when no server has a positive timeout (iMax stays 0). In that case, once a
        ' minute has passed, each check moves the reference time to now without pausing anything.
        If iMax < iThresh Then m_dtLastLayoutTime = Now()

    End Sub

    ''' <summary>
    ''' First clears all tooltips on tt. Then, for each direct child of ctl, it unhooks handlers
    ''' from that child's own children according to their Tag and disposes them. The loop runs in
    ''' reverse because disposing a control takes it out of its parent's Controls, which shifts the
    ''' later indexes. An exception ends the walk silently, leaving the remaining controls
    ''' undisposed.
    ''' </summary>
    Private Shared Sub RemoveHandles(ByRef ctl As Control)
        Dim ctlc As Control
        Try
            tt.RemoveAll()
            For Each ctli As Control In ctl.Controls
                If ctli.Controls.Count > 0 Then
                    For i As Integer = ctli.Controls.Count - 1 To 0 Step -1
                        ctlc = ctli.Controls.Item(i)
                        If Not ctlc.Tag Is Nothing Then
                            Select Case ctlc.Tag.ToString()
                                Case "Image"
                                    ' For an "Image" tag, the MouseWheel handler is removed from
                                    ' ctl itself, not from the tagged child.
                                    RemoveHandler ctl.MouseWheel, AddressOf MouseWheel
                                Case REVIEW_WINDOW
                                    RemoveHandler ctlc.Click, AddressOf Last30SecVideo
                                Case LIVE_WINDOW_TAG
                                    RemoveHandler ctlc.Click, AddressOf LiveWindow
                                Case PAUSE
                                    RemoveHandler ctlc.Click, AddressOf PauseImage
                                Case MOTION_INDICATOR
                                    RemoveHandler ctlc.Click, AddressOf ResetMotionIndicator
                                Case PTZ_PRESETS
                                    ' PTZ preset controls have no handler removed but are still
                                    ' disposed below.
                                    Exit Select
                                Case SOUND_TAG
                                    RemoveHandler ctlc.Click, AddressOf TurnOnOffSound
                            End Select

                        End If

                        ctlc.Dispose()
                    Next
                End If

            Next

        Catch ex As Exception


        End Try

    End Sub

    ''' <summary>
    ''' Reads the third ';'-separated field with Val, e.g. "x;5;12" gives 12, and fewer than three
    ''' fields gives 0. Val takes the leading digits, so "12a" gives 12.
    ''' </summary>
    Private Shared Function GetCamPosition(ByVal strIn As String) As Integer
        Dim vRtn As Integer = 0
        Dim aryString() As String = strIn.Split(";"c)
        If aryString.Length < 3 Then Return 0
        vRtn = Val(aryString(2))


        Return vRtn
    End Function

    ''' <summary>
    ''' Splits on '.', returning 1 for fewer than five parts. With five or more parts it returns the
    ''' fifth, e.g. "a.b.c.d.3" gives 3.
    ''' </summary>
    Private Shared Function GetSentryCamPosition(ByVal strIn As String) As Integer
        Dim vRtn As Integer = 1
        Dim aryString() As String = strIn.Split("."c)
        If aryString.Length < 4 Then Return 1
        vRtn = 1
        If aryString.Length >= 5 Then vRtn = Val(aryString(4))

        Return vRtn
    End Function

    ''' <summary>
    ''' Reads the second ';'-separated field, e.g. "x;5;12" gives 5. It returns 0 when there are
    ''' fewer than three fields, even if the second field exists.
    ''' </summary>
    Private Shared Function GetCamType(ByVal strIn As String) As Integer
        Dim vRtn As Integer = 0
        Dim aryString() As String = strIn.Split(";"c)
        If aryString.Length < 3 Then Return 0
        vRtn = Val(aryString(1))

        Return vRtn
    End Function

#End Region

#End Region

End Class
