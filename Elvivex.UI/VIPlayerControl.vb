' Hosts a grid of up to nine playback video cells, each fed by one SPClientController per server
' ID and drawn through a shared display object. Callers set or edit the camera list with
' SetCameraLayouts, AddACamera and RemoveACamera, which rebuild the VIUniversalLayout of cells
' inside pnlMain and attach camera IDs to the controllers. Play, Pause, SetupPlaySpeed and
' GetOneKeyFrame then send commands to every controller, or hand them to the CachingManager when
' caching is on. Video packets arrive in OnNewData, are cached or decoded, and reach DisplayImage,
' which draws into the matching cell and records the last display time. A background thread sends
' close-writer requests after layout changes and about once a second reports the display time
' through OnNewTime, with m_locker guarding the state these threads share.
Imports Elvivex.LIB
Imports Elvivex.RES
Imports Elvivex.LIB.VITypes
Partial Public Class VIPlayerControl
    Inherits UserControl

#Region "EVENTs"

    ''' <summary>
    ''' Raised only from the background timer thread in ctlTimerFunction, so handlers run off the UI
    ''' thread and must marshal before touching controls.
    ''' </summary>
    Public Event OnNewTime(ByVal sender As Object, ByVal lCurrentTime As DateTime)

    ''' <summary>
    ''' Raised from OnNewData for error and finished packets, and from the remove icon click, where
    ''' oData carries the icon's VIFlexParameters tag so a listener can find the server and camera
    ''' to remove.
    ''' </summary>
    Public Event GenericPanelEvent(ByVal lType As Elvivex.LIB.VISPlayer.SPGenericEventType, ByVal strName As String, ByVal oData As Object)
#End Region

#Region "Properties"
    ''' <summary>
    ''' The ID is also handed to each SPClientController when it is created, so changing it later
    ''' does not reach controllers that already exist.
    ''' </summary>
    Public Property UID() As Long
        Get
            Return m_UID
        End Get
        Set(ByVal value As Long)
            m_UID = value
        End Set
    End Property

    ''' <summary>
    ''' Read when a header strip is built in AddOneCamLayout and GetPlaybackPanel. A value of 0 or
    ''' less suppresses the strips, and a change only affects cells built afterwards.
    ''' </summary>
    Public Property PanelHeight() As Integer
        Get
            Return m_iPanelHeight
        End Get
        Set(ByVal value As Integer)
            m_iPanelHeight = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' A speed of 0 is ignored here, because pausing goes through Pause or Play(0). Any other speed
    ''' is queued as a ChangeSpeed command on every controller.
    ''' </summary>
    Public Sub SetupPlaySpeed(ByVal lPlaySpeed As Single)
        If lPlaySpeed = 0 Then Exit Sub
        ' For testing, it is mimic from FF
        Dim cRequest As New VISPlayer.SPCommandRequest
        With cRequest
            .CommandRequestCode = VISPlayer.SPCommandRequestCode.ChangeSpeed
            .PlaySpeed = lPlaySpeed
            ' RequestObject carries the key-frame-only flag, which depends on both the speed and
            ' how many cameras are loaded.
            .RequestObject = SPKeyOnly(lPlaySpeed)
        End With
        Dim cController As VISPlayer.SPClientController
        For Each cController In m_DataStreamingControlCollection.Values()
            cController.AddNewSPCommand(cRequest)
        Next
        ' The caching manager gets the new speed together with the last drawn frame time, so it
        ' can carry on from the frame now on screen.
        If m_CachingManager IsNot Nothing Then
            m_CachingManager.SetPlaySpeed_Dynamically(lPlaySpeed, m_LastDisplayTime)
        End If
    End Sub

    ''' <summary>
    ''' The flag is read by the layout, add, remove and packet paths. Flipping it while cameras are
    ''' loaded would leave the caching manager out of step with the cells already set up, so the
    ''' call returns False then.
    ''' </summary>
    Public Function EnableCachingMode(ByVal bEnable As Boolean) As Boolean
        ' Only can switch mode when there is no camera in the list.
        If m_aryCameras Is Nothing OrElse m_aryCameras.Count = 0 Then
            m_bEnableCaching = bEnable
            If m_CachingManager IsNot Nothing Then
                m_CachingManager.EnableCaching(bEnable)
            End If
            Return True
        End If
        Return False
    End Function

#Region "Startup && Close"
    ''' <summary>
    ''' Builds the single CachingManager this control keeps until Close. Its commands are forwarded
    ''' to the controllers, and its decoded frames go to the same DisplayImage path that live
    ''' decoding uses.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Dim bDoWaterMark As Boolean = False
        m_UID = VI.GetUniqueIntID()
        ' bDoWaterMark is always False here, so the caching manager is always built with
        ' down-sampling off.
        m_bDownSample = bDoWaterMark
        m_CachingManager = New CachingManager(m_bDownSample)
        AddHandler m_CachingManager.OnNewCommand, AddressOf NewCommandFromCachingManager
        AddHandler m_CachingManager.DisplayOneImage, AddressOf DisplayImage
    End Sub
    ''' <summary>
    ''' Replaces the whole camera set. It trims the caller's own list in place to MAXSCAMERALIMIT,
    ''' stops and closes every controller and the old layout, then builds a fresh layout and fresh
    ''' controllers.
    ''' </summary>
    Public Sub SetCameraLayouts(ByVal aryNewCameras As List(Of CamLayout))
        Dim iNumCams As Integer = aryNewCameras.Count
        If iNumCams > MAXSCAMERALIMIT Then
            ' Removes from the end so that the indexes still to visit do not shift. For example,
            ' 12 entries lose indexes 11, 10 and 9 and keep the first 9.
            For index As Integer = iNumCams - 1 To MAXSCAMERALIMIT Step -1
                aryNewCameras.RemoveAt(index)
            Next
        End If
        ' The camera list and the multi-server flag are swapped under the lock because the timer
        ' thread copies m_aryCameras under the same lock.
        SyncLock (m_locker)
            m_aryCameras = aryNewCameras
            m_bMultipleServer = CheckMultipleServer()
        End SyncLock

        ' The flag makes the timer thread send a close-writer request for each camera in the new
        ' list on its next pass, about 100 ms later at most.
        m_SPCloseWriterFlag = True
        Me.StopStream()
        Me.CloseDataStreamingControl()

        ' Data Streaming
        Dim iIndexID As Integer = 0
        Dim currentServer As Elvivex.LIB.Server = Nothing
        Dim currentLIS As LocalServerItem = Nothing
        ' The panel is hidden while its children are cleared and rebuilt, then shown again once
        ' the new cells and controllers are in place.
        pnlMain.Visible = False
        pnlMain.Controls.Clear()

        Dim camCount As Integer = aryNewCameras.Count
        Dim currentPageIndex As Integer = 0
        ' Layout code 0 is the first page for this many cameras. The grid type chosen here is
        ' stored below so that AddACamera and RemoveACamera can detect a grid change.
        Dim pageGridType As LAYOUT_GRID = Elvivex.LIB.DispLayout.GetLayoutCode(camCount, currentPageIndex)
        Dim tmpVIUniversalLayout As VIUniversalLayout = Me.GetUniversalLayout(aryNewCameras, pnlMain, pageGridType)
        Dim oneServerLayout As ServerLayoutItem

        ' GetUniversalLayout returns Nothing for an empty list, in which case no controllers are
        ' made and the stored layout becomes Nothing.
        If tmpVIUniversalLayout IsNot Nothing Then
        For Each oneServerLayout In tmpVIUniversalLayout.ServerLayoutCollection.Values()
            If oneServerLayout IsNot Nothing AndAlso oneServerLayout.CameraLayoutCollection.Count > 0 Then
                Dim lsi As LocalServerItem = oneServerLayout.LSI
                Dim aryCameralist() As Integer = oneServerLayout.GetCameraIDList()
                If m_bEnableCaching AndAlso m_CachingManager IsNot Nothing Then
                    m_CachingManager.SetCameraLayout(lsi, aryCameralist)
                End If
                Dim tmpSPCC As VISPlayer.SPClientController = Nothing
                ' Controllers are keyed by server ID. The dictionary was just cleared, so a second
                ' server group with the same ID reuses the controller made for the first group.
                If m_DataStreamingControlCollection.ContainsKey(lsi.Server.ServerID) Then
                    tmpSPCC = Me.m_DataStreamingControlCollection.Item(lsi.Server.ServerID)
                End If
                If tmpSPCC Is Nothing Then
                    tmpSPCC = Me.CreateNewSPClientController(lsi.IPAddress, lsi.DataPort, lsi.Port, lsi.Server.ServerID, lsi.UserName, lsi.Password)
                End If
                tmpSPCC.AddCameraListNew(aryCameralist)
            End If
        Next
        End If
        pnlMain.Visible = True
        SyncLock (m_locker)
            m_CurrentVIUniversalLayout = tmpVIUniversalLayout
            m_CurrentGridType = pageGridType
        End SyncLock

        ' The timer thread is started once, on the first layout. Later calls rely on the thread
        ' already running, and only Close stops it by clearing m_GO.
        If m_TimerThread Is Nothing Then
            m_GO = True
            m_TimerThread = New Threading.Thread(AddressOf ctlTimerFunction)
            m_TimerThread.Start()
        End If
    End Sub

    ''' <summary>
    ''' Adds one camera without rebuilding the layout. It refuses when no layout has been set yet,
    ''' when nine cameras are loaded, or when the camera ID is already present on any server.
    ''' </summary>
    Public Function AddACamera(ByVal lCamlayout As CamLayout) As Boolean
        If m_aryCameras Is Nothing OrElse m_aryCameras.Count >= 9 Then
            Return False
        End If
        For Each ocl As CamLayout In m_aryCameras
            If ocl.c.CameraID = lCamlayout.c.CameraID Then
                Return False
            End If
        Next
        Dim camID As Integer = lCamlayout.c.CameraID
        Dim lServerID As Integer = lCamlayout.lsi.Server.ServerID
        Dim lsi As LocalServerItem = lCamlayout.lsi
        If m_bEnableCaching AndAlso m_CachingManager IsNot Nothing Then
            m_CachingManager.AddOneCamera(lsi, camID)
        End If
        SyncLock (m_locker)
            m_aryCameras.Add(lCamlayout)
            m_bMultipleServer = CheckMultipleServer()

            m_SPCloseWriterFlag = True
            Dim pageNumber As Integer = 0
            ' The grid type is worked out from the new count. When it changes, only the layout's
            ' grid type is switched and existing cell indexes are kept.
            Dim pageGridType As LAYOUT_GRID = DispLayout.GetLayoutCode(m_aryCameras.Count, pageNumber)
            If m_CurrentGridType <> pageGridType Then
                m_CurrentVIUniversalLayout.LayoutGridType = pageGridType
                m_CurrentGridType = pageGridType
            End If

            ' Check if the server is already here
            Dim currentServerLayout As ServerLayoutItem = Nothing
            Dim currentIndexID As Integer = pageNumber
            Dim bNewServerlayoutItem As Boolean = False
            ' Candidate cell slots run from 1 to pageNumber, and every slot already used by any
            ' server's cell is struck out. For example, with candidates 1 to 4 and cells at 1, 2
            ' and 4, the new camera takes slot 3; if nothing is free it keeps pageNumber itself.
            Dim aryVacantIndexID As List(Of Integer) = New List(Of Integer)
            For index As Integer = 1 To pageNumber
                aryVacantIndexID.Add(index)
            Next

            For Each oneServerLayout As ServerLayoutItem In m_CurrentVIUniversalLayout.ServerLayoutCollection.Values
                If oneServerLayout.LSI.Server.ServerID = lServerID Then currentServerLayout = oneServerLayout
                For Each oneCLI As CameraLayoutItem In oneServerLayout.CameraLayoutCollection
                    aryVacantIndexID.Remove(oneCLI.IndexID)
                Next
            Next
            If aryVacantIndexID.Count > 0 Then currentIndexID = aryVacantIndexID.Item(0)

            ' A camera from a server not yet in the layout gets a new server group, which is added
            ' to the layout before its cell is created.
            If currentServerLayout Is Nothing Then
                bNewServerlayoutItem = True
                currentServerLayout = New ServerLayoutItem(lsi)
                m_CurrentVIUniversalLayout.AddServerLayout(currentServerLayout)
            End If

            Dim oneCameralayoutItem As CameraLayoutItem = AddOneCamLayout(currentServerLayout, lCamlayout, currentIndexID, pnlMain)

            ' The cell's display window is created in pnlMain with the header strip attached.
            ' SetWindowSize then re-tiles every cell for the current grid type.
            oneCameralayoutItem.SetupDispWindow(pnlMain, lCamlayout.lsi.Key, False, "", Elvivex.LIB.DispLayout.BlankImageColor, oneCameralayoutItem.HeaderControl, Nothing)

            m_CurrentVIUniversalLayout.SetWindowSize()

            Dim cSPCC As VISPlayer.SPClientController = Nothing
            If m_DataStreamingControlCollection.ContainsKey(lServerID) Then cSPCC = Me.m_DataStreamingControlCollection.Item(lServerID)
            ' A new controller receives the camera through its list call, while an existing one
            ' gets the single camera added to its running set.
            If cSPCC Is Nothing Then
                cSPCC = Me.CreateNewSPClientController(lsi.IPAddress, lsi.DataPort, lsi.Port, lServerID, lsi.UserName, lsi.Password)
                cSPCC.AddCameraListNew(New Integer() {camID})
            Else
                cSPCC.AddOneCamera(camID)
            End If
        End SyncLock
        Return True
    End Function

    ''' <summary>
    ''' Removes a camera from the list, the layout, the panel and its server's controller. It
    ''' returns False only when no cameras are loaded; a camera that is not found still returns
    ''' True.
    ''' </summary>
    Public Function RemoveACamera(ByVal lServerID As Integer, ByVal camID As Integer) As Boolean
        If m_aryCameras Is Nothing OrElse m_aryCameras.Count <= 0 Then
            Return False
        End If
        If m_bEnableCaching AndAlso m_CachingManager IsNot Nothing Then
            m_CachingManager.RemoveOneCamera(lServerID, camID)
        End If
        SyncLock (m_locker)
            For index As Integer = m_aryCameras.Count - 1 To 0 Step -1
                ' The list is matched on camera ID alone, so every entry with that ID is removed
                ' whatever its server. The layout and controller steps below use the server ID
                ' too.
                If m_aryCameras(index).c.CameraID = camID Then
                    m_aryCameras.RemoveAt(index)
                End If
            Next
            m_bMultipleServer = CheckMultipleServer()
            Dim myStubServerLayoutItem As ServerLayoutItem = Nothing
            For Each oneServerLayout As ServerLayoutItem In m_CurrentVIUniversalLayout.ServerLayoutCollection.Values
                If oneServerLayout.LSI.Server.ServerID = lServerID Then
                    myStubServerLayoutItem = oneServerLayout
                    Exit For
                End If
            Next
            If myStubServerLayoutItem IsNot Nothing Then
                Dim lstCtrlResizing As New List(Of String)
                Dim lstCtrlMoving As New List(Of String)
                ' The server group fills the two lists with the names of controls it gave up.
                ' RemoveControls drops those names from pnlMain.
                myStubServerLayoutItem.RemoveACamera(camID, lstCtrlResizing, lstCtrlMoving)
                RemoveControls(lstCtrlResizing, pnlMain)
                RemoveControls(lstCtrlMoving, pnlMain)
            End If

            Dim tmpSPCC As VISPlayer.SPClientController = Nothing
            If m_DataStreamingControlCollection.ContainsKey(lServerID) Then
                tmpSPCC = Me.m_DataStreamingControlCollection.Item(lServerID)
                tmpSPCC.RemoveOneCamera(camID)
            End If

            Dim pageNumber As Integer = 0
            Dim bCleanLayout As Boolean = False
            ' Indexes are renumbered and the windows re-tiled only when the smaller count changes
            ' the grid type. Otherwise the remaining cells keep their slots and the freed slot
            ' stays empty.
            Dim pageGridType As LAYOUT_GRID = DispLayout.GetLayoutCode(m_aryCameras.Count, pageNumber)
            If m_CurrentGridType <> pageGridType Then
                m_CurrentVIUniversalLayout.LayoutGridType = pageGridType
                m_CurrentGridType = pageGridType

                ' Reset the indexID of all cameralayout to reset the page number
                m_CurrentVIUniversalLayout.ResetIndexID()
                ' Resize the windows to fit the container's size
                m_CurrentVIUniversalLayout.SetWindowSize()

            End If
        End SyncLock
        Return True
    End Function

    ''' <summary>
    ''' Finds each named control in pnlMain and removes it. Names that are not found are skipped,
    ''' and a null or empty list does nothing.
    ''' </summary>
    Private Sub RemoveControls(ByVal ctrlNameList As List(Of String), ByVal ParentControl As Control)
        If ctrlNameList Is Nothing Then
            Exit Sub
        ElseIf ctrlNameList.Count = 0 Then
            Exit Sub
        End If

        Dim onectrlName As String = ""
        Dim conePicBox As Control = Nothing
        For Each onectrlName In ctrlNameList
            conePicBox = VI.FindControl(pnlMain, onectrlName)
            If conePicBox IsNot Nothing Then
                pnlMain.Controls.Remove(conePicBox)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Starts uncached playback on every controller from cTime at the given speed. A zero time or
    ''' zero speed does nothing.
    ''' </summary>
    Private Sub Play_NoChching(ByVal lPlaySPeed As Single, ByVal cTime As DateTime)
        If cTime.Ticks = 0 Then Exit Sub
        If lPlaySPeed = 0 Then Exit Sub
        ' Clearing this lets the next timeline drag in TimelineMoveRefreshDisplay clean pending
        ' client requests again.
        m_bCleanRequest = False
        ' Exit the CachingMode
        If m_bEnableCaching AndAlso m_CachingManager IsNot Nothing Then
            ' The caching manager is paused first so that it stops sending its own commands while
            ' the controllers stream directly.
            m_CachingManager.Pause()
        End If

        If m_DataStreamingControlCollection.Count <= 0 Then Exit Sub
        Dim bSPKEyFrameCommand As Boolean = SPKeyOnly(lPlaySPeed)
        Dim cController As VISPlayer.SPClientController

        For Each cController In m_DataStreamingControlCollection.Values()
            cController.Play_Nocaching(cTime, lPlaySPeed, bSPKEyFrameCommand)
        Next

    End Sub

    ''' <summary>
    ''' In caching mode a pause is a caching-manager play at speed 0 from the last drawn frame.
    ''' Otherwise a Pause command is queued on every controller.
    ''' </summary>
    Public Sub Pause()
        If m_bEnableCaching AndAlso m_CachingManager IsNot Nothing Then
            m_CachingManager.Play(0, m_LastDisplayTime)
            Exit Sub
        End If

        Dim cRequest As New VISPlayer.SPCommandRequest
        With cRequest
            .CommandRequestCode = VISPlayer.SPCommandRequestCode.Pause
            .PlaySpeed = 0
            .RequestObject = 1
        End With
        Dim cController As VISPlayer.SPClientController
        For Each cController In m_DataStreamingControlCollection.Values()
            cController.AddNewSPCommand(cRequest)
        Next
    End Sub

    ''' <summary>
    ''' Does nothing in caching mode. Otherwise it queues a Continue command on each controller,
    ''' resuming at the speed the controllers already hold.
    ''' </summary>
    Public Sub _Continue()
        If m_bEnableCaching AndAlso m_CachingManager IsNot Nothing Then
            Exit Sub
        End If

        Dim cRequest As New VISPlayer.SPCommandRequest
        With cRequest
            .CommandRequestCode = VISPlayer.SPCommandRequestCode.Continue
            .PlaySpeed = 0
            .RequestObject = 1
        End With
        Dim cController As VISPlayer.SPClientController
        For Each cController In m_DataStreamingControlCollection.Values()
            cController.AddNewSPCommand(cRequest)
        Next
    End Sub

    ''' <summary>
    ''' Central play entry. Speed 0 pauses, Single.MaxValue with no time continues, any other speed
    ''' with no time changes speed from the last drawn frame, and an explicit time seeks there.
    ''' </summary>
    Public Sub Play(ByVal lPlaySPeed As Single, Optional ByVal cTime As DateTime = Nothing)
        m_bCleanRequest = False
        If lPlaySPeed <> 0 Then
            Dim dCurrent As DateTime = Now()
            ' Non-zero play requests closer than 200 ms to the previous one are dropped, so a
            ' quick burst of clicks sends only the first. Pauses are never throttled and do not
            ' reset the timer.
            If Math.Abs(Now().Subtract(m_LastPlayTime).TotalMilliseconds) < 200 Then
                Exit Sub
            End If
            m_LastPlayTime = dCurrent
        End If

        Try
            If m_bEnableCaching AndAlso m_CachingManager IsNot Nothing Then
                ' In caching mode a missing time falls back to the last drawn frame, so the time
                ' recorded below is then that frame time.
                If 0 = cTime.Ticks Then
                    cTime = m_LastDisplayTime
                End If
                m_CachingManager.Play(lPlaySPeed, cTime)
            Else
                If lPlaySPeed = 0 Then ' Pause
                    Pause()
                Else
                    If 0 = cTime.Ticks Then
                        If lPlaySPeed = Single.MaxValue Then ' Continue
                            _Continue()
                        Else ' Change Speed only
                            Play_NoChching(lPlaySPeed, m_LastDisplayTime)
                        End If
                    Else
                        Play_NoChching(lPlaySPeed, cTime)
                    End If
                End If
            End If
            ' The requested time is shown at once as the current time, before any frame at that
            ' time has been drawn.
            If cTime.Ticks <> 0 Then
                glbCurrentTime = cTime
                m_LastDisplayTime = cTime
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Asks every controller for the single key frame at lCurrentTime, after pausing the caching
    ''' manager so that it does not queue competing commands.
    ''' </summary>
    Public Sub GetOneKeyFrame(ByVal lCurrentTime As DateTime, ByVal bIsTimeLineMove As Boolean)
        If m_bEnableCaching AndAlso m_CachingManager IsNot Nothing Then
            m_CachingManager.Pause()
        End If

        If m_DataStreamingControlCollection.Count > 0 Then
            For Each cController As VISPlayer.SPClientController In m_DataStreamingControlCollection.Values
                cController.GetOneKeyFrame(lCurrentTime, bIsTimeLineMove)
            Next
        End If

    End Sub

    ' Stop/Pause the stream by sending pause command
    Public Sub StopStream()
        If m_DataStreamingControlCollection.Count > 0 Then
            For Each cController As VISPlayer.SPClientController In m_DataStreamingControlCollection.Values()
                cController.StopStream()
            Next
        End If
        If (m_CachingManager IsNot Nothing) Then
            m_CachingManager.StopStream()
        End If
    End Sub

    ''' <summary>
    ''' Clearing m_GO first ends the timer loop and stops it from raising OnNewTime while the
    ''' controllers, layout and caching manager are torn down. VI.CloseThread is then given the
    ''' thread and 1000.
    ''' </summary>
    Public Sub Close()
        m_GO = False
        CloseDataStreamingControl()
        If m_CachingManager IsNot Nothing Then
            m_CachingManager.Close()
            m_CachingManager = Nothing
        End If
        VI.CloseThread(m_TimerThread, 1000)
    End Sub
    'This is running in the secondaries thread
    Private Sub ctlTimerFunction()

        ' Each loop takes about 100 ms because of the sleep at its end, so the count reaching a
        ' multiple of 10 marks roughly one second.
        Dim lCount As Int64 = 0

        While (m_GO)

            lCount += 1

            Try

                ' The flag is cleared before the copy so that a layout change made during the
                ' requests sets it again for the next pass. The list is copied under the lock so
                ' that the UI thread can keep editing it.
                If m_SPCloseWriterFlag Then
                    m_SPCloseWriterFlag = False
                    Dim aryCamerasCopy As List(Of CamLayout) = Nothing
                    SyncLock (m_locker)
                        If m_aryCameras IsNot Nothing Then aryCamerasCopy = New List(Of CamLayout)(m_aryCameras)
                    End SyncLock
                    HandleSPWriterClose(aryCamerasCopy)
                End If

                If lCount Mod 10 = 0 Then
                    ' The shown time follows the last drawn frame. OnNewTime is suppressed for a
                    ' second after a Play call so that a seek the user just made is not
                    ' overwritten by frames still arriving from before it.
                    If ((m_LastDisplayTime.Ticks <> 0) AndAlso (m_LastDisplayTime <> glbCurrentTime)) Then
                        glbCurrentTime = m_LastDisplayTime
                        If Now().Subtract(m_LastPlayTime).TotalMilliseconds > 1000 Then
                            If (m_GO) Then
                                RaiseEvent OnNewTime(Me, m_LastDisplayTime)
                            End If
                        End If
                    End If
                End If

            Catch ex As Exception

            End Try

            Threading.Thread.Sleep(100)
        End While

    End Sub
#End Region
    ' This is running in the primaries thread
#Region "Management of layout of video cells"

    ''' <summary>
    ''' Creates the cell entry for one camera, using camera ID 0 when the layout has no camera. When
    ''' header strips are enabled, it adds the camera's strip to ctl before registering the cell
    ''' with its server group.
    ''' </summary>
    Private Function AddOneCamLayout(ByVal tmpServerLayoutItem As ServerLayoutItem, ByVal cLayout As CamLayout, ByVal index As Integer, ByVal ctl As Control) As CameraLayoutItem

        Dim lFullScreen As Boolean = False
        Dim afterAddPanel As Panel
        Dim oneCamLayoutItem As CameraLayoutItem
        If (cLayout.c IsNot Nothing) Then
            lFullScreen = False
            oneCamLayoutItem = New CameraLayoutItem(cLayout.c.CameraID, index, lFullScreen, False, False, False)
        Else
            oneCamLayoutItem = New CameraLayoutItem(0, index, False, False, False, False)
        End If
        If m_iPanelHeight > 0 Then
            afterAddPanel = Me.GetPlaybackPanel(cLayout.c, cLayout.lsi.Server)
            ctl.Controls.Add(afterAddPanel)
            oneCamLayoutItem.HeaderControl = afterAddPanel
        End If
        tmpServerLayoutItem.AddCameraLayout(oneCamLayoutItem)
        Return oneCamLayoutItem
    End Function
    ''' <summary>
    ''' Groups the cameras by their LocalServerItem object and numbers the cells 1, 2, 3 in list
    ''' order across all groups. It returns Nothing when the list is empty, because the index then
    ''' never passes 1.
    ''' </summary>
    Private Function GetUniversalLayout(ByVal tmpCams As List(Of CamLayout), ByVal ctl As Control, ByVal iGridType As LAYOUT_GRID) As VIUniversalLayout
        Dim iIndexID As Integer = 1
        Dim iPageNumber As Integer = 0
        Dim cCameraLayoutItem As CameraLayoutItem = Nothing
        Dim tmpServerLayoutItem As ServerLayoutItem
        Dim sHashtable As Hashtable = New Hashtable()
        Dim myVIUniversalLayout As VIUniversalLayout = Nothing
        Dim oCamLayout As CamLayout
        For Each oCamLayout In tmpCams
            ' The Hashtable is keyed by the LocalServerItem instance, so two entries whose items
            ' are equal in value but are different objects end up in separate server groups.
            tmpServerLayoutItem = sHashtable.Item(oCamLayout.lsi)
            If tmpServerLayoutItem Is Nothing Then
                tmpServerLayoutItem = New ServerLayoutItem(oCamLayout.lsi)
                sHashtable.Add(oCamLayout.lsi, tmpServerLayoutItem)
            End If
            AddOneCamLayout(tmpServerLayoutItem, oCamLayout, iIndexID, ctl)
            iIndexID += 1
        Next
        If iIndexID > 1 Then
            myVIUniversalLayout = New VIUniversalLayout(iGridType, False)
            For Each tmpServerLayoutItem In sHashtable.Values()
                myVIUniversalLayout.AddServerLayout(tmpServerLayoutItem)
            Next
            ' The layout is bound to the container before SetWindowSize, which sizes every cell to
            ' the container for the given grid type.
            myVIUniversalLayout.AddContainerControl(ctl, "", DispLayout.BlankImageColor, Nothing)
            myVIUniversalLayout.SetWindowSize()
        End If
        Return (myVIUniversalLayout)
    End Function

    ''' <summary>
    ''' Builds the header strip for one cell: a record icon at the left, the camera name, a time
    ''' label and a remove icon at the right. The string or VIFlexParameters tags let ResizePanels
    ''' and RemoveClick tell the controls apart.
    ''' </summary>
    Private Function GetPlaybackPanel(ByVal cCamera As Camera, ByRef s As Server) As Panel
        Dim MainPanel As New Panel
        Dim lblValue As Label
        Dim Picture2 As New PictureBox
        Dim Picture1 As New PictureBox
        Dim LineLeft As New Panel

        MainPanel.BorderStyle = BorderStyle.None
        MainPanel.ForeColor = Color.FromArgb(41, 32, 87)
        MainPanel.BackColor = Color.FromArgb(211, 212, 214)
        MainPanel.Width = 200
        MainPanel.Height = m_iPanelHeight
        LineLeft = New Panel()
        LineLeft.Width = 1
        LineLeft.Dock = DockStyle.Right
        LineLeft.BackColor = Color.FromArgb(115, 120, 129)
        MainPanel.Controls.Add(LineLeft)

        'Set up for first picturebox: The analog or record symbol
        Picture2.Height = 18
        Picture2.Width = 18
        Picture2.Left = 2
        Picture2.Top = 4
        Picture2.Tag = "RecordedImage"
        Picture2.SizeMode = PictureBoxSizeMode.Normal
        Picture2.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.TapeOn)
        Picture2.Visible = True
        MainPanel.Controls.Add(Picture2)

        ' set up for the second picturebox: Remove Camera control
        Picture1.Height = 18
        Picture1.Width = 18
        Picture1.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.RemoveItem)
        Picture1.Top = 4
        ' The remove icon starts 20 pixels from the right edge of the 200-pixel strip, at 180,
        ' matching the position ResizePanels keeps after a resize.
        Picture1.Left = MainPanel.Width - 20
        ' The tag records the server and camera this strip belongs to, and RemoveClick passes it
        ' on unchanged in GenericPanelEvent.
        Picture1.Tag = New VIFlexParameters("Remove", s.ServerID, cCamera.CameraID)
        Picture1.SizeMode = PictureBoxSizeMode.StretchImage
        Picture1.Visible = True
        MainPanel.Controls.Add(Picture1)

        ' setup first label: Camera name
        lblValue = New Label
        lblValue.Text = cCamera.CameraName
        lblValue.Left = 20
        lblValue.Top = 6
        lblValue.Tag = "Text"
        lblValue.Font = New Font("Microsoft San Serif", 7, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        lblValue.AllowDrop = True
        lblValue.ForeColor = Color.Black
        lblValue.AutoSize = True
        MainPanel.Controls.Add(lblValue)

        ' set up second label: time string
        lblValue = New Label
        lblValue.AutoSize = True
        lblValue.TextAlign = ContentAlignment.TopRight
        lblValue.Top = 6
        lblValue.ForeColor = Color.Black
        lblValue.Font = New Font("Microsoft San Serif", 7, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        lblValue.Tag = "LastImage"

        MainPanel.Controls.Add(lblValue)


        ' The SizeChanged handler keeps the time label and remove icon pinned to the right edge
        ' when the layout resizes the strip.
        AddHandler MainPanel.SizeChanged, AddressOf Me.ResizePanels
        AddHandler Picture1.Click, AddressOf RemoveClick

        Return MainPanel

    End Function
    ''' <summary>
    ''' Re-pins the right-hand controls of a header strip. The label tagged LastImage ends 40 pixels
    ''' from the right and the VIFlexParameters icon sits 20 from the right; for a 300-wide strip
    ''' with a 60-wide label, these put the label at 200 and the icon at 280.
    ''' </summary>
    Private Sub ResizePanels(ByVal sender As Object, ByVal e As EventArgs)
        If sender.GetType Is GetType(Panel) Then
            Dim MainPanel As Panel = sender
            Dim myControl As Control
            For Each myControl In MainPanel.Controls
                If Not myControl.Tag Is Nothing Then
                    If myControl.Tag.GetType Is GetType(String) Then
                        Dim strTag As String = myControl.Tag.ToString()
                        If strTag = "LastImage" Then
                            myControl.Left = MainPanel.Width - (40 + myControl.Width)
                        End If
                    ElseIf myControl.Tag.GetType Is GetType(Elvivex.LIB.VIFlexParameters) Then

                        myControl.Left = MainPanel.Width - (1 * (20))
                    End If
                End If
            Next

        End If

    End Sub
    ''' <summary>
    ''' Forwards a click on the remove icon as a close-camera request instead of removing the camera
    ''' itself, leaving the owner to decide whether to call RemoveACamera.
    ''' </summary>
    Private Sub RemoveClick(ByVal sender As Object, ByVal e As EventArgs)
        If TypeOf (sender) Is PictureBox Then
            RaiseEvent GenericPanelEvent(VISPlayer.SPGenericEventType.UserAction_CloseCamera, "Remove", CType(sender, PictureBox).Tag)
        End If
    End Sub

#End Region



#Region "Caching Stuff"
    ''' <summary>
    ''' Routes a command from the caching manager to the controllers. A server ID of 0 sends it to
    ''' every controller, and any other ID only to the controller with that ID.
    ''' </summary>
    Private Sub NewCommandFromCachingManager(ByVal lServerID As Integer, ByVal CMDRequest As VISPlayer.SPCommandRequest)
        If m_DataStreamingControlCollection.Count <= 0 Then Exit Sub

        Dim cController As VISPlayer.SPClientController
        For Each cController In m_DataStreamingControlCollection.Values()
            If lServerID = 0 OrElse cController.ServerID = lServerID Then
                cController.AddNewSPCommand(CMDRequest)
            End If
        Next

    End Sub
#End Region

#Region "Webex Data "
    ''' <summary>
    ''' Time of the last accepted non-zero Play call, used both for the 200 ms throttle and for the
    ''' one-second OnNewTime hold-off.
    ''' </summary>
    Private m_LastPlayTime As DateTime

    ''' <summary>
    ''' Keeps the timer loop running. It is set before the thread starts, and Close clears it to end
    ''' the loop and cut short the close-writer pass.
    ''' </summary>
    Private m_GO As Boolean
    Private m_TimerThread As System.Threading.Thread
    ''' <summary>
    ''' Camera IDs that have already had a close-writer request. IDs are only ever added, so each
    ''' camera ID is sent at most once for the life of the control.
    ''' </summary>
    Private m_CameraWriterCloseList As List(Of Integer) = New List(Of Integer)
    Private m_SPCloseWriterFlag As Boolean

    ''' <summary>
    ''' Handler for data from every controller. Error and finished packets become GenericPanelEvent,
    ''' and video packets are cached or decoded and drawn.
    ''' </summary>
    Private Sub OnNewData(ByVal PacketType As PacketInfoType, ByVal headerBuffer() As Byte, ByVal DataBuffer() As Byte, ByVal lServerID As Integer)

        ' only handle the video frame here for local playback
        Select Case PacketType
            Case PacketInfoType.SP_PT_FatalError

                RaiseEvent GenericPanelEvent(VISPlayer.SPGenericEventType.FatalError, "FatalError", DataBuffer)

            Case PacketInfoType.SP_DataConnectionError

                RaiseEvent GenericPanelEvent(VISPlayer.SPGenericEventType.DataConnectionError, "DataConnectionError", DataBuffer)

            Case PacketInfoType.SP_CommandConnectionError

                RaiseEvent GenericPanelEvent(VISPlayer.SPGenericEventType.CommandConnectionError, "CommandConnectionError", DataBuffer)

            Case PacketInfoType.SP_PT_ALLPackagesAreSent

                Dim lIndex As Integer = 1

            Case PacketInfoType.SP_FinishStreaming

                RaiseEvent GenericPanelEvent(VISPlayer.SPGenericEventType.Finished, "FINISHED", headerBuffer)

            Case PacketInfoType.SP_Video
                ' The header bytes are deserialized into the video header, which gives the camera,
                ' frame index, key flag, frame time, size, streaming mode and caching bypass flag
                ' used below.
                Dim cHeader As VISPlayer.SPHeader_Video = CType(m_VISerializer.DeSerialize(headerBuffer, 0, headerBuffer.Length, GetType(VISPlayer.SPHeader_Video)), VISPlayer.SPHeader_Video)
                If cHeader.FrameTime.Ticks <> 0 Then
                    m_LastReceiveTime = cHeader.FrameTime
                End If

                If VISPlayer.SPDebug.EnableDebug AndAlso VISPlayer.SPDebug.EnableDebugPacket Then
                    Dim strDebug As String = ""
                    Dim dTCurrent As DateTime = Now()
                    strDebug &= vbTab & "$$$$$" & vbTab & "CAMID:" & cHeader.CameraID & "[" & cHeader.FrameIndex & "]" & vbTab & m_LastReceiveTime.ToString("HH:mm:ss:fff") & vbTab & m_LastDisplayTime.ToString("HH:mm:ss:fff") & vbNewLine
                    VISPlayer.SPDebug.AddDebugInfo(strDebug)
                End If
                If m_CachingManager IsNot Nothing Then
                    ' A frame is cached only when caching is on, the server did not mark it to
                    ' bypass caching and the manager is not in its DoFFB state. Every other frame
                    ' is decoded now and drawn at once; with no caching manager, frames are
                    ' dropped.
                    If m_bEnableCaching AndAlso Not cHeader.ByPassClientCaching AndAlso Not m_CachingManager.DoFFB Then
                        m_CachingManager.CacheOneFrame(lServerID, cHeader.CameraID, DataBuffer, DataBuffer.Length, cHeader.FrameIndex, cHeader.IsKey, cHeader.FrameTime)
                    Else
                        Dim ImageDataPtr As IntPtr = IntPtr.Zero
                        Dim FourccValue As MediaShare.FourCCValue = Int32.MaxValue
                        Dim ImageWidth As Int32, ImageHeight As Int32, ImageDataLen As Int32, ImageBpp As Int16
                        Dim bDecodeOk = Me.m_CachingManager.GetDecodedVideo(DataBuffer, DataBuffer.Length, cHeader.FrameHeight, cHeader.FrameWidth,
                                                                       cHeader.IsKey, MediaShare.StreamingMode2Fourcc(cHeader.StreamingMode),
                                                                       cHeader.CameraID, ImageDataPtr, ImageWidth, ImageHeight, ImageDataLen, FourccValue, ImageBpp)
                        ' Only a successful decode reaches DisplayImage, so a failed key frame
                        ' leaves the cell showing its previous image.
                        If bDecodeOk Then
                            DisplayImage(cHeader.CameraID, cHeader.FrameTime, ImageDataPtr, ImageDataLen, ImageWidth, ImageHeight, FourccValue, ImageBpp)
                        End If
                    End If
                End If

        End Select

    End Sub
#End Region

#Region "Display Image"

    ' Make sure there is no dead lock here!

    Private Sub DisplayImage(ByVal CameraID As Integer, ByVal CaptureTime As DateTime, ByVal ImageDataPtr As IntPtr,
                             ByVal ImageDataLen As Int32, ByVal ImageWidth As Int32, ByVal ImageHeight As Int32, ByVal ImageFourcc As MediaShare.FourCCValue, ByVal ImageBpp As Int16)

        ' TryEnter skips the frame when the lock is held, as by a layout change or resize on the
        ' UI thread, rather than making the decoding thread wait.
        If m_CurrentVIUniversalLayout IsNot Nothing AndAlso System.Threading.Monitor.TryEnter(m_locker) Then
            Try
                Dim CroppedLeft As Int32
                Dim CroppedTop As Int32
                Dim CroppedWidth As Int32
                Dim CroppedHeight As Int32

                For Each oneServerLayoutItem As ServerLayoutItem In m_CurrentVIUniversalLayout.ServerLayoutCollection.Values()
                    For Each cLayoutItem As CameraLayoutItem In oneServerLayoutItem.CameraLayoutCollection()
                        If cLayoutItem.CameraID = CameraID Then
                            ' Frames wider than 2000 and taller than 1800, for example 2592x1944,
                            ' switch the cell off DirectX once and reset its device. Later frames
                            ' find the flag already cleared.
                            If cLayoutItem.UseDirectX AndAlso ImageWidth > 2000 AndAlso ImageHeight > 1800 Then
                                cLayoutItem.UseDirectX = False
                                cLayoutItem.Window.SetDevice()
                            End If
                            cLayoutItem.LastSampleGetTime = CaptureTime
                            ' The capture time is recorded for the cell even when there is no
                            ' image data. Drawing and the display-time update need a non-null
                            ' buffer of positive length.
                            If IntPtr.Zero <> ImageDataPtr AndAlso ImageDataLen > 0 Then


                                Dim tmpViDisplay As VIDisplay = Nothing
                                Dim bDisplayOK As Boolean = False

                                tmpViDisplay = Me.GetViDisplay(cLayoutItem, ImageWidth, ImageHeight)
                                ' A paused cell still gets its sample time but is not redrawn, and
                                ' its frame does not move m_LastDisplayTime.
                                If tmpViDisplay IsNot Nothing And Not cLayoutItem.Pause Then
                                    cLayoutItem.GetSrcRect(CroppedLeft, CroppedTop, CroppedWidth, CroppedHeight)
                                    If VI.gDoCameraTitleWaterMark AndAlso ImageWidth > 0 AndAlso ImageHeight > 0 Then
                                        If cLayoutItem.CamWaterMark Is Nothing Then
                                            ' The watermark is built on the first frame and
                                            ' reused, so it keeps the size of that first frame
                                            ' even if the resolution changes later.
                                            cLayoutItem.CamWaterMark = New [LIB].CameraTitleWatermark(ImageWidth, ImageHeight, CShort(24), cLayoutItem.CameraName,
                                                                                                    cLayoutItem.CamWaterMarkPosition, cLayoutItem.CamWaterMarkFontColor, True)
                                        End If
                                        cLayoutItem.CamWaterMark.BurnTitleRGB24(ImageDataPtr, CaptureTime, ImageWidth, ImageHeight, False)
                                    End If
                                    bDisplayOK = tmpViDisplay.Draw((ImageDataPtr), ImageDataLen, cLayoutItem.Window.Handle(), 0, 0,
                                                                   cLayoutItem.Window.DisplayWidth, cLayoutItem.Window.DisplayHeight,
                                                                   CroppedLeft, CroppedTop, CroppedWidth, CroppedHeight, ImageWidth, ImageHeight, ImageFourcc, ImageBpp, False)
                                    ' Both this control and the caching manager learn the time of
                                    ' the frame just drawn, which later feeds Play, SetupPlaySpeed
                                    ' and the OnNewTime report.
                                    m_LastDisplayTime = CaptureTime
                                    m_CachingManager.LastDisplayTime = CaptureTime
                                End If
                            End If
                        End If
                    Next
                Next

            Catch ex As Exception

            Finally
                System.Threading.Monitor.Exit(m_locker)
            End Try
        End If

    End Sub

#End Region

#Region "Snapshot Stuff"
    ''' <summary>
    ''' Returns the composite of all cameras as a bitmap, or Nothing when the caching manager has no
    ''' active decoders, there is no layout or the build fails.
    ''' </summary>
    Public Function GetSnapshot() As System.Drawing.Image
        Dim lsnapshot As System.Drawing.Image = Nothing
        Dim lbitmapsnapshot As System.Drawing.Bitmap = Nothing
        If Me.GetAllCamerasSnapShot(lbitmapsnapshot) Then
            If lbitmapsnapshot IsNot Nothing Then
                lsnapshot = lbitmapsnapshot
            End If
        End If
        Return lsnapshot
    End Function
#End Region


#Region "SP Close Writer"

    ''' <summary>
    ''' Sends close-writer requests for each camera in the copied list, stopping early once m_GO is
    ''' cleared by Close.
    ''' </summary>
    Private Sub HandleSPWriterClose(ByVal aryNewCameras As List(Of CamLayout))

        If aryNewCameras Is Nothing Then Exit Sub
        Dim oLayout As CamLayout
        For Each oLayout In aryNewCameras
            If m_GO Then
                HandleSPWriterClose(oLayout)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Requests are sent per camera to that camera's own server, so a list spread over several
    ''' servers reaches each server one camera at a time.
    ''' </summary>
    Private Sub HandleSPWriterClose(ByVal lCamLayout As CamLayout)
        If lCamLayout Is Nothing Then Exit Sub
        Dim newList As New List(Of Integer)
        Dim iCamID As Integer = lCamLayout.c.CameraID

        If Not m_CameraWriterCloseList.Contains(iCamID) Then
            m_CameraWriterCloseList.Add(iCamID)
            newList.Add(iCamID)

        End If

        If (newList.Count > 0) Then
            CommandChannelCommands.SP_CloseWriter(newList, lCamLayout.lsi)
        End If
    End Sub

    ''' <summary>
    ''' Reports whether the loaded cameras come from more than one server ID. For server IDs 3, 3, 5
    ''' it returns True at the third entry, and for 0 or 1 camera it returns False.
    ''' </summary>
    Private Function CheckMultipleServer() As Boolean

        Dim bMultipleServer As Boolean

        If m_aryCameras Is Nothing OrElse m_aryCameras.Count <= 1 Then
            Return False
        End If

        Dim serverID As Integer = -1
        For Each lCamLayout As CamLayout In m_aryCameras
            ' serverID starts at -1 as a marker meaning no server has been seen yet; the first
            ' camera's ID replaces it.
            If serverID >= 0 Then
                If serverID = lCamLayout.lsi.Server.ServerID Then
                    'Nothing do
                Else
                    bMultipleServer = True
                    Exit For
                End If
            Else
                serverID = lCamLayout.lsi.Server.ServerID
            End If
        Next

        Return bMultipleServer

    End Function
#End Region

#Region "Close Camera and its view"


    ''' <summary>
    ''' Tears down all streaming: it closes every controller, unhooks their data handler and empties
    ''' the dictionary, then closes the layout and the shared display object.
    ''' </summary>
    Private Sub CloseDataStreamingControl()

        If m_DataStreamingControlCollection.Count > 0 Then
            ' All controllers are closed before any handler is removed, so packets that arrive
            ' during shutdown still reach OnNewData.
            For Each oConnectController As VISPlayer.SPClientController In m_DataStreamingControlCollection.Values()
                oConnectController.Close()
            Next
            For Each oConnectController As VISPlayer.SPClientController In m_DataStreamingControlCollection.Values()
                Try

                    RemoveHandler oConnectController.OnNewData, AddressOf Me.OnNewData

                Catch ex As Exception

                End Try
            Next
            m_DataStreamingControlCollection.Clear()
        End If

        If m_CurrentVIUniversalLayout IsNot Nothing Then
            ' The layout is closed and cleared under the lock that DisplayImage takes, so a frame
            ' being drawn never sees a layout that is half closed.
            SyncLock (m_locker)
                m_CurrentVIUniversalLayout.Close()
                m_CurrentVIUniversalLayout = Nothing
            End SyncLock
        End If

        ' The shared display object is dropped with the layout, and GetViDisplay makes a new one
        ' on the next drawn frame.
        If m_VIDisplayDrawdib IsNot Nothing Then
            m_VIDisplayDrawdib.Close()
            m_VIDisplayDrawdib = Nothing
        End If

    End Sub


#End Region

#Region "Declarations"
    Private m_UID As Long
    ''' <summary>
    ''' Guards m_aryCameras, m_CurrentVIUniversalLayout and m_CurrentGridType across the UI thread,
    ''' the timer thread and the frame display path.
    ''' </summary>
    Private m_locker As New Object
    Private m_CurrentVIUniversalLayout As VIUniversalLayout = Nothing
    Private m_CurrentGridType As LAYOUT_GRID
    ''' <summary>
    ''' One controller per server ID. Entries are added only through CreateNewSPClientController,
    ''' which also hooks OnNewData, and removed all at once in CloseDataStreamingControl.
    ''' </summary>
    Private m_DataStreamingControlCollection As New Dictionary(Of Integer, [LIB].VISPlayer.SPClientController)
    ''' <summary>
    ''' A single drawing object shared by every cell, created lazily in GetViDisplay.
    ''' </summary>
    Private m_VIDisplayDrawdib As VIDisplay
    Private m_aryCameras As List(Of CamLayout)
    Private glbCurrentTime As DateTime
    Private m_LastReceiveTime As DateTime
    ''' <summary>
    ''' Time of the last frame drawn, or the last explicit play time. A zero value means there is
    ''' nothing to report or resume from yet.
    ''' </summary>
    Private m_LastDisplayTime As DateTime
    Private m_bEnableCaching As Boolean = False ' Only support no caching recently
    Private m_bDownSample As Boolean = False
    Private m_CachingManager As CachingManager
    Private m_VISerializer As New VISerializer
    ''' <summary>
    ''' Upper bound on cameras for SetCameraLayouts. AddACamera checks the same count of nine as a
    ''' literal.
    ''' </summary>
    Public Const MAXSCAMERALIMIT As Integer = 9
    Private m_bMultipleServer As Boolean
    ''' <summary>
    ''' The default height of 24 turns header strips on. Setting PanelHeight to 0 or less before a
    ''' layout is built leaves cells without strips.
    ''' </summary>
    Private m_iPanelHeight As Integer = 24
    ''' <summary>
    ''' True once a timeline drag has cleaned client requests. Play and Play_NoChching reset it so
    ''' the next drag cleans again.
    ''' </summary>
    Private m_bCleanRequest As Boolean = False
    Private dRequestID As Long = 0
    Private dReceivedID As Long = 0
#End Region


#Region "Methods"
    ''' <summary>
    ''' Despite the name, this handles the control's own SizeChanged and re-tiles every cell under
    ''' the lock that DisplayImage uses.
    ''' </summary>
    Private Sub pnlMain_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If m_CurrentVIUniversalLayout IsNot Nothing Then
            Try
                SyncLock (m_locker)
                    m_CurrentVIUniversalLayout.SetWindowSize()
                End SyncLock

            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Creates and registers the controller for one server ID. Add throws if the ID is already
    ''' registered, so callers check the dictionary first.
    ''' </summary>
    Private Function CreateNewSPClientController(ByVal lIPAddress As String, ByVal lDataPort As Integer, ByVal lCommandPort As Integer, ByVal lServer As Integer, ByVal lUserName As String, ByVal lPassword As String) As VISPlayer.SPClientController
        Dim tmpSPCC As VISPlayer.SPClientController = Nothing
        tmpSPCC = New VISPlayer.SPClientController(m_UID, lIPAddress, lDataPort, lCommandPort, lServer, lUserName, lPassword)
        Me.m_DataStreamingControlCollection.Add(lServer, tmpSPCC)
        AddHandler tmpSPCC.OnNewData, AddressOf Me.OnNewData
        Return tmpSPCC
    End Function

    ''' <summary>
    ''' The camera count, 0 when no list is set, is passed along with the speed to
    ''' VI.SPKeyFrameOnly.
    ''' </summary>
    Private Function SPKeyOnly(ByVal lPlaySpeed As Single) As Boolean

        Dim cam_number As Integer = 0
        If m_aryCameras IsNot Nothing Then
            cam_number = m_aryCameras.Count
        End If
        Return VI.SPKeyFrameOnly(cam_number, lPlaySpeed)
    End Function
    ''' <summary>
    ''' Returns the shared drawing object for a cell that has a window, and Nothing otherwise. When
    ''' the frame size differs from what the cell last saw, it resets the cell's size and source
    ''' rectangle to the full frame, so any earlier crop is lost.
    ''' </summary>
    Private Function GetViDisplay(ByRef tlc As CameraLayoutItem, ByVal Width As Integer, ByVal Height As Integer) As Elvivex.LIB.VIDisplay
        If tlc.Window Is Nothing Then Return Nothing
        Dim UseGDIPlus As Boolean = True
        Try
            If UseGDIPlus Then
                If m_VIDisplayDrawdib Is Nothing Then
                    m_VIDisplayDrawdib = New VIDisplayDrawDib
                End If

                Dim iImgWidth As Int32
                Dim iImgHeight As Int32

                tlc.GetImgResolution(iImgWidth, iImgHeight)

                ' For example, a cell that last drew 640x480 and now gets 1280x720 has its source
                ' rectangle reset to 0, 0, 1280, 720.
                If 0 = iImgWidth OrElse iImgHeight = 0 OrElse iImgWidth <> Width OrElse iImgHeight <> Height Then
                    tlc.SetImgResolution(Width, Height)
                    tlc.SetSrcRect(0, 0, Width, Height)
                End If

                Return m_VIDisplayDrawdib

            End If
        Catch ex As Exception

        End Try
        Return Nothing
    End Function
#End Region


#Region "Snapshot Stuff"


    ''' <summary>
    ''' Create a bitmap with the image pointed by lImagePtr 
    ''' </summary>
    ''' <param name="lImagePtr">Pointer to the image data</param>
    ''' <param name="lImageLen">Length of the image data buffer</param>
    ''' <param name="lw">Image Width</param>
    ''' <param name="lh">Image Height</param>
    ''' <param name="lsnapshot">Image Class</param>
    ''' <returns>True if success</returns>
    ''' <remarks></remarks>
    Private Function GetBitmapSnapShot(ByVal lImagePtr As IntPtr, ByVal lImageLen As Int32, ByVal lw As Int32, ByVal lh As Int32, ByRef lsnapshot As System.Drawing.Bitmap) As Boolean
        ' Builds an in-memory BMP: a 14-byte file header, a 40-byte info header and the pixel
        ' rows, then decodes it into a Bitmap. It returns False on bad input or any failure.
        Dim bGetBitmapSnapShot As Boolean = False
        Dim pHeader As System.Runtime.InteropServices.GCHandle
        Dim pHeaderInfo As IntPtr

        lsnapshot = Nothing
        ' lImageLen is only checked to be positive; the pixel copy below reads biSizeImage bytes
        ' from lImagePtr.
        If (lImagePtr = (IntPtr.Zero) OrElse lImageLen <= 0 OrElse lw <= 0 OrElse lh <= 0) Then
            Return bGetBitmapSnapShot
        End If
        Dim cBitFileHeaderSize As Int32 = 14
        Dim cBitFileHeader As MediaShare.BITMAPFILEHEADER = New MediaShare.BITMAPFILEHEADER
        Dim cBitMapInfoHeader As MediaShare.BITMAPINFOHEADER = New MediaShare.BITMAPINFOHEADER
        Dim tmpImageHeader As Byte() = Nothing
        Try

            'Filling the bitmap file info header
            cBitMapInfoHeader.biBitCount = 24
            cBitMapInfoHeader.biClrImportant = 0
            cBitMapInfoHeader.biClrUsed = 0
            cBitMapInfoHeader.biCompression = 0
            cBitMapInfoHeader.biPlanes = 1
            cBitMapInfoHeader.biSize = 40
            cBitMapInfoHeader.biWidth = lw
            cBitMapInfoHeader.biHeight = lh
            cBitMapInfoHeader.biXPelsPerMeter = 0
            cBitMapInfoHeader.biYPelsPerMeter = 0
            ' Each 24-bit row is rounded up to a multiple of 4 bytes. For width 101: 303 + 3 =
            ' 306, masked to 304, so 50 rows need 15200 bytes.
            cBitMapInfoHeader.biSizeImage = ((cBitMapInfoHeader.biWidth * 3 + 3) And &HFFFC) * cBitMapInfoHeader.biHeight

            cBitFileHeaderSize = 14

            ' With no colour table, pixels start at 14 + 40 = 54. For the 101x50 example the file
            ' is 54 + 15200 = 15254 bytes.
            Dim lWholeBMPSize As Int32 = cBitMapInfoHeader.biSize + cBitMapInfoHeader.biClrUsed * 4 + cBitMapInfoHeader.biSizeImage
            cBitFileHeader.bfType = 19778
            cBitFileHeader.bfSize = cBitFileHeaderSize + lWholeBMPSize
            cBitFileHeader.bfOffBits = cBitFileHeaderSize + cBitMapInfoHeader.biSize + cBitMapInfoHeader.biClrUsed * 4
            'Allocate the memory and copy the content into it
            If tmpImageHeader Is Nothing Then
                ReDim tmpImageHeader(cBitFileHeader.bfSize - 1)
            End If
            ' The array is pinned only long enough to write the file header into its first bytes,
            ' then released.
            pHeader = System.Runtime.InteropServices.GCHandle.Alloc(tmpImageHeader, System.Runtime.InteropServices.GCHandleType.Pinned)
            pHeaderInfo = pHeader.AddrOfPinnedObject
            System.Runtime.InteropServices.Marshal.StructureToPtr(cBitFileHeader, pHeaderInfo, False)
            pHeader.Free()
            ' The info header is written to unmanaged memory and copied in just after the 14-byte
            ' file header, then that memory is freed.
            Dim pImage As IntPtr = System.Runtime.InteropServices.Marshal.AllocCoTaskMem(cBitMapInfoHeader.biSize)
            System.Runtime.InteropServices.Marshal.StructureToPtr(cBitMapInfoHeader, pImage, False)
            System.Runtime.InteropServices.Marshal.Copy(pImage, tmpImageHeader, cBitFileHeaderSize, cBitMapInfoHeader.biSize)
            System.Runtime.InteropServices.Marshal.FreeCoTaskMem(pImage)

            'Memory copy for the data
            System.Runtime.InteropServices.Marshal.Copy((lImagePtr), tmpImageHeader, cBitFileHeader.bfOffBits, cBitMapInfoHeader.biSizeImage)
            ' Bitmap parses the assembled bytes as a BMP file, so the header values above must
            ' match the pixel data that follows them.
            lsnapshot = New System.Drawing.Bitmap(New System.IO.MemoryStream(tmpImageHeader))
            If lsnapshot IsNot Nothing Then
                bGetBitmapSnapShot = True
            End If
        Catch ex As Exception

        End Try
        Return bGetBitmapSnapShot

    End Function

    ''' <summary>
    ''' Get all cameras snapshot in one bitmap file 
    ''' </summary>
    ''' <param name="lSnapshotBitmap">container</param>
    ''' <returns>True if success</returns>
    ''' <remarks></remarks>
    Private Function GetAllCamerasSnapShot(ByRef lSnapshotBitmap As System.Drawing.Bitmap) As Boolean
        ' Asks the caching manager for one image of all cameras and turns it into a bitmap. Each
        ' camera's rectangle inside the snapshot is laid out first with a scratch window.
        Dim bGetAllCamerasSnapShot As Boolean = False
        Dim iNumCams As Int32
        If m_CachingManager Is Nothing OrElse 0 = m_CachingManager.NumActiveDecoders OrElse m_CurrentVIUniversalLayout Is Nothing Then
            Return bGetAllCamerasSnapShot
        End If
        Dim ImageDataPtr As IntPtr = IntPtr.Zero
        Dim ImageDataLen As Int32
        Dim tmpViWindow As DispWindow = New DispWindow(0, 0, 0, 0) ' dummy window, it is only used for calculating the size
        Dim iCameraID As Integer
        Dim rectDisplay As Rectangle
        Dim dicCameraRectangle As Dictionary(Of Integer, Rectangle) = New Dictionary(Of Integer, Rectangle)
        Dim index As Int32 = m_CurrentVIUniversalLayout.LayoutGridType
        iNumCams = 1
        For Each oServerLayoutItem As ServerLayoutItem In m_CurrentVIUniversalLayout.ServerLayoutCollection.Values()
            For Each oCameraLayoutItem As CameraLayoutItem In oServerLayoutItem.CameraLayoutCollection
                iCameraID = oCameraLayoutItem.CameraID
                ' Cells with camera ID 0 get no rectangle and do not use up a position; real
                ' cameras take positions 1, 2, 3 in layout order.
                If 0 < iCameraID Then
                    ' The scratch window computes where this position falls in the current grid
                    ' for the snapshot size, keeping a 4:3 ratio.
                    tmpViWindow.DrawNew(index, iNumCams, m_CachingManager.SnapShotHeight, m_CachingManager.SnapShotWidth, True, 1.3333333333333333)
                    iNumCams += 1
                    rectDisplay = New Rectangle(tmpViWindow.DisplayLeft, tmpViWindow.DisplayTop, tmpViWindow.DisplayWidth, tmpViWindow.DisplayHeight)
                    dicCameraRectangle.Add(oCameraLayoutItem.CameraID, rectDisplay)
                End If
            Next
        Next

        ' The composite comes back as raw pixels at the snapshot size, which GetBitmapSnapShot
        ' wraps in a BMP of that width and height.
        If m_CachingManager.GetMultiCamerasSnapShot(dicCameraRectangle, False, ImageDataPtr, ImageDataLen) Then
            bGetAllCamerasSnapShot = Me.GetBitmapSnapShot(ImageDataPtr, ImageDataLen, m_CachingManager.SnapShotWidth, m_CachingManager.SnapShotHeight, lSnapshotBitmap)
        End If
        Return bGetAllCamerasSnapShot
    End Function

#End Region


#Region "Clean SP Client Request"
    ''' <summary>
    ''' Tells every controller to drop requests it has queued but not yet served. Nothing happens
    ''' when no controllers exist.
    ''' </summary>
    Private Sub CleanClientSideRequests()
        If m_DataStreamingControlCollection Is Nothing OrElse 0 = m_DataStreamingControlCollection.Count Then
            Return
        End If

        For Each scc As VISPlayer.SPClientController In Me.m_DataStreamingControlCollection.Values()
            scc.CleanClientSideRequests()
        Next

    End Sub
#End Region


    ''' <summary>
    ''' Shows the frame at lTime while the timeline is being dragged. The first call after a Play
    ''' clears queued requests so that stale playback does not compete, and later calls only ask for
    ''' a key frame.
    ''' </summary>
    Public Sub TimelineMoveRefreshDisplay(ByVal lTime As DateTime)
        If 0 = lTime.Ticks Then
            Return
        End If
        If Not m_bCleanRequest Then
            CleanClientSideRequests()
            m_bCleanRequest = True
        End If
        ' It is a workaround now for timelinemove refresh display
        Me.GetOneKeyFrame(lTime, True)
    End Sub
End Class
