' Tree node for one server that reflects the connection status in its icon and text. It fills its
' children with camera nodes and, depending on flags, with layout, task, decoder, facility-map and
' alarm nodes. If the LocalServerItem has no Server yet, the constructor starts a thread running
' InitServer, which only fetches the server and sets flags. The children are built later, when
' UpdateStatus sees m_bNeedInitCameras. UpdateStatus also acts on the rebuild, delete and
' camera-health flags kept on the LocalServerItem.
Imports Elvivex.LIB
Public Class ServerItem
    Inherits TreeNode

    Public Const NODE_TAG As String = "IPSERVER_NODE"
    Public Const UNASSIGNED_NODE As String = "UNASSIGNED_SERVER"
    Public Const UNASSIGNED_TEXT As String = "Unassigned Camera(s)"

    Protected m_serLocal As [LIB].Server
    Protected m_lsi As LocalServerItem
    Protected m_tInitThread As System.Threading.Thread
    ''' <summary>
    ''' Raised by InitServer on the worker thread and cleared by UpdateStatus once the cameras are
    ''' built.
    ''' </summary>
    Protected m_bNeedInitCameras As Boolean = False
    ''' <summary>
    ''' When True, InitCameras adds no layouts, tasks or decoders. It also adds no facility maps or
    ''' alarms unless m_bFMSetupAdditionas is set. Each CameraItem receives its negation.
    ''' </summary>
    Protected m_bCamerasOnly As Boolean = False
    Protected m_bFMSetupAdditionas As Boolean = False
    Protected m_CameraIDToExpand As Integer = 0
    ''' <summary>
    ''' InitCameras returns at once when this is above zero.
    ''' </summary>
    Protected m_iType As Integer = 0
    ''' <summary>
    ''' Lets InitCameras list cameras even for a user that security restricts.
    ''' </summary>
    Protected m_bPlayer As Boolean = False
    ''' <summary>
    ''' If a Server is already loaded, the cameras are built at once and a positive CameraIDToExpand
    ''' is expanded. Otherwise fetching runs on a new thread, so the constructor does not wait, and
    ''' CameraIDToExpand goes unused.
    ''' </summary>
    Sub New(ByRef lsi As LocalServerItem, Optional ByVal CameraIDToExpand As Integer = 0, Optional ByVal bPlayer As Boolean = False, Optional ByVal bFMSetup As Boolean = False)
        Tag = NODE_TAG
        ImageIndex = RES.ImageManagement.mainImgList.ServerUnknown
        SelectedImageIndex = RES.ImageManagement.mainImgList.ServerUnknown_Selected
        m_lsi = lsi

        If m_lsi.Server IsNot Nothing Then
            m_serLocal = m_lsi.Server
        End If
        m_bFMSetupAdditionas = bFMSetup
        m_bPlayer = bPlayer
        If m_serLocal Is Nothing Then

            Me.Text = lsi.Name
            m_tInitThread = New System.Threading.Thread(AddressOf InitServer)
            m_tInitThread.Start()

        Else
            Me.Text = lsi.Name
            m_bCamerasOnly = True
            m_CameraIDToExpand = CameraIDToExpand
            InitCameras(m_CameraIDToExpand)
        End If

    End Sub


    Sub New()

        Tag = NODE_TAG
        ImageIndex = RES.ImageManagement.mainImgList.ServerUnknown
        SelectedImageIndex = RES.ImageManagement.mainImgList.ServerUnknown_Selected
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. A failed fetch sets NOT_CONNECTED unless the status is already
    ''' LOGIN_ERROR. It never touches Nodes and only raises flags for the next UpdateStatus call.
    ''' </summary>
    Public Sub InitServer()

        m_serLocal = CommandChannelCommands.GetServerClass(LSI)
        If m_serLocal Is Nothing Then
            If LSI.Status <> LocalServerItem.ConnectionStatus.LOGIN_ERROR Then
                LSI.Status = LocalServerItem.ConnectionStatus.NOT_CONNECTED
            End If
        Else
            LSI.Status = LocalServerItem.ConnectionStatus.CONNECTED

        End If
        m_bCamerasOnly = True
        m_bNeedInitCameras = True

    End Sub

    ''' <summary>
    ''' Returns 0 while no server is loaded. InitCameras therefore does not mark the node unassigned
    ''' and exits at its null check instead.
    ''' </summary>
    Public ReadOnly Property ServerID() As Integer
        Get
            If m_serLocal Is Nothing Then
                Return 0
            End If
            Return m_serLocal.ServerID
        End Get
    End Property

    Public ReadOnly Property Server() As [LIB].Server
        Get
            Return m_serLocal
        End Get
    End Property

    Public ReadOnly Property LSI() As LocalServerItem
        Get
            Return m_lsi
        End Get
    End Property

    Public Property Player() As Boolean
        Get
            Return m_bPlayer
        End Get
        Set(ByVal value As Boolean)
            m_bPlayer = value
        End Set
    End Property

    ''' <summary>
    ''' Clears and rebuilds the children. A negative ServerID relabels the node as unassigned
    ''' cameras and changes its Tag, so ServersTreeNode stops polling it. No children are added in
    ''' that case.
    ''' </summary>
    Public Sub InitCameras(Optional ByVal CameraIDToExpand As Integer = 0)
        If m_iType > 0 Then
            Return
        End If
        Me.Nodes.Clear()


        If ServerID < 0 Then
            Text = UNASSIGNED_TEXT
            Tag = UNASSIGNED_NODE
        Else

            If m_serLocal Is Nothing Then
                Exit Sub
            End If

            ' Security makes the user restricted unless user data exists and either
            ' Board.WinAppSevrerVersion is set or the stored credentials are an administrator's. A
            ' restricted node that is not a player keeps no children.
            Dim bUserRestricted As Boolean = False
            If m_serLocal.SecurityEnabled Then
                bUserRestricted = True

                If Not m_serLocal.AllUserData Is Nothing Then
                    If (Board.WinAppSevrerVersion) OrElse (m_serLocal.AllUserData.ClientSide_IsAdministrator(LSI.UserName, LSI.Password)) Then
                        bUserRestricted = False
                    End If
                End If
            End If

            If bUserRestricted And Not m_bPlayer Then
                Return
            End If

            Dim cam As [LIB].Camera


            ' Cameras are added in ascending CameraPosition, and cameras sharing a position keep
            ' list order. Negative positions are never added. Example: positions 2, 0, 2 give the
            ' 0 camera first, then both 2s.
            Dim iMaxCameraPosition As Integer = 0
            For Each cam In m_serLocal.Cameras
                If cam.CameraPosition > iMaxCameraPosition Then
                    iMaxCameraPosition = cam.CameraPosition
                End If
            Next
            For iPosition As Integer = 0 To iMaxCameraPosition
                For Each cam In m_serLocal.Cameras
                    If iPosition = cam.CameraPosition Then
                        Dim ci As CameraItem = New CameraItem(cam, m_lsi, Not m_bCamerasOnly)
                        ci.ServerLocation = m_serLocal.LocalDataPath
                        ' Only the camera matching a positive CameraIDToExpand loads its directory
                        ' info up front.
                        If (CameraIDToExpand > 0 AndAlso ci.CameraID = CameraIDToExpand) Then
                            ci.LoadDirectoryInfo(True)
                        End If

                        Me.Nodes.Add(ci)
                    End If
                Next
            Next
            If Not m_bCamerasOnly Then

                Dim tn As TreeNode
                If Not m_lsi.LayoutArray Is Nothing Then
                    If m_lsi.LayoutArray.Count > 0 Then
                        tn = New LayoutsTreeNode(m_lsi.LayoutArray, m_lsi, False)
                        Me.Nodes.Add(tn)
                    End If
                End If


                If Not m_lsi.Tasks Is Nothing Then
                    tn = New TaskButtonsNode(m_lsi)
                    ' The task node is kept only if it produced child buttons.
                    If (tn.Nodes IsNot Nothing) AndAlso tn.Nodes.Count > 0 Then
                        Me.Nodes.Add(tn)
                    End If
                End If
                If Not m_lsi.Server.NetworkDecoders Is Nothing Then
                    If m_lsi.Server.NetworkDecoders.Count > 0 Then
                        tn = New DecoderTreeNode()
                        Me.Nodes.Add(tn)
                    End If
                End If

            End If
            If (Not m_bCamerasOnly Or m_bFMSetupAdditionas) Then
                If Not m_lsi.FacilityMapArray Is Nothing Then
                    If m_lsi.FacilityMapArray.Count > 0 Then
                        Dim tn As TreeNode = New FacilityMapsNode(m_lsi)
                        Me.Nodes.Add(tn)

                    End If
                End If

                If Not m_lsi.DoorItems Is Nothing Then
                    If m_lsi.DoorItems.Count > 0 Then
                        Dim ptx As [LIB].FaciltyMap = Nothing
                        ' The alarms node gets no facility map here. InitNode runs before the node
                        ' is added, so it arrives already filled.
                        Dim tn As TreeNode = New AlarmsNode(ptx, m_lsi)
                        DirectCast(tn, AlarmsNode).InitNode()
                        Me.Nodes.Add(tn)

                    End If
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns True when it initialized cameras or when the status switch changed the icon or text.
    ''' Rebuilds from NeedsRebuildTree and health updates do not set the result. Each status branch
    ''' first compares the current icon, so repeated polls with an unchanged status do nothing.
    ''' </summary>
    Public Function UpdateStatus() As Boolean

        Dim bReturn As Boolean = False
        Dim ci As CameraItem
        Dim tnCI As TreeNode
        Dim iDPerviousImage As Integer = RES.ImageManagement.mainImgList.ServerGood

        If m_serLocal IsNot Nothing Then
            ' A name that already ends with the Unregistered suffix counts as unchanged, so the
            ' NOT_ACTIVATED suffix survives later polls.
            If Text = m_serLocal.ServerName Or Text = m_serLocal.ServerName & " " & My.Resources.Unregistered Then
            Else
                Text = m_serLocal.ServerName
            End If

        End If

        If m_bNeedInitCameras Then
            InitCameras(0)
            bReturn = True
            m_bNeedInitCameras = False

        End If
        ' This rebuild needs m_serLocal to be set. It adds cameras in list order rather than by
        ' position, then layouts, facility maps and tasks, but no decoders or alarms.
        If LSI.NeedsRebuildTree Then
            Me.Nodes.Clear()
            Dim bu As [LIB].Camera
            For Each bu In m_serLocal.Cameras
                ci = New CameraItem(bu, m_lsi, Not m_bCamerasOnly)
                ci.ServerLocation = m_serLocal.LocalDataPath
                Me.Nodes.Add(ci)
            Next
            Dim tn As TreeNode
            If Not m_lsi.LayoutArray Is Nothing Then
                If m_lsi.LayoutArray.Count > 0 Then
                    tn = New LayoutsTreeNode(m_lsi.LayoutArray, m_lsi, False)
                    Me.Nodes.Add(tn)
                End If
            End If

            If Not m_lsi.FacilityMapArray Is Nothing Then
                If m_lsi.FacilityMapArray.Count > 0 Then
                    tn = New FacilityMapsNode(m_lsi)
                    Me.Nodes.Add(tn)
                End If
            End If
            If Not m_lsi.Tasks Is Nothing Then
                tn = New TaskButtonsNode(m_lsi)
                If (tn.Nodes IsNot Nothing) AndAlso tn.Nodes.Count > 0 Then
                    Me.Nodes.Add(tn)
                End If
            End If
            LSI.NeedsRebuildTree = False
        End If
        If LSI.NeedsDeleteTreee Then
            Me.Nodes.Clear()
            LSI.NeedsDeleteTreee = False
        End If
        Select Case m_lsi.Status
            Case LocalServerItem.ConnectionStatus.CONNECTED
                Dim bBDP As Boolean = False
                ' The warning icon is used when any child camera is down or the server runs on its
                ' backup database.
                For Each tnCI In Nodes
                    If tnCI.Tag Is "IPCameraItem" Then
                        If (DirectCast(tnCI, CameraItem).Status = CameraItem.CameraStatus.CameraDown) Then
                            bBDP = True
                        End If
                    End If
                Next
                If Not (Me.Server Is Nothing) Then
                    bBDP = bBDP OrElse Me.Server.UseBackupDB
                End If
                If bBDP Then
                    If ImageIndex <> RES.ImageManagement.mainImgList.ServerWarning Then
                        bReturn = True
                        Text = m_lsi.Server.ServerName
                        ImageIndex = RES.ImageManagement.mainImgList.ServerWarning
                        SelectedImageIndex = RES.ImageManagement.mainImgList.ServerWarning_Selected

                    End If
                Else
                    ' Nothing happens while the icon already shows one of the three good or secure
                    ' images, or while no server is loaded. Otherwise an empty child list is
                    ' refilled if the server has cameras. The icon is then chosen as secure or
                    ' good from SecurityEnabled.
                    If Not ((ImageIndex = iDPerviousImage Or ImageIndex = RES.ImageManagement.mainImgList.ServerGood64 Or ImageIndex = RES.ImageManagement.mainImgList.ServerSecure) _
                    Or m_lsi.Server Is Nothing) Then
                        If Me.Nodes.Count = 0 And m_lsi.Server.Cameras.Count > 0 Then

                            InitCameras(0)
                        End If

                        bReturn = True
                        Text = m_lsi.Server.ServerName
                        If m_lsi.Server.SecurityEnabled Then
                            ImageIndex = RES.ImageManagement.mainImgList.ServerSecure
                            SelectedImageIndex = RES.ImageManagement.mainImgList.ServerSecure
                        Else
                            ImageIndex = RES.ImageManagement.mainImgList.ServerGood
                            SelectedImageIndex = RES.ImageManagement.mainImgList.ServerGood_Selected
                        End If

                    End If
                End If

            Case LocalServerItem.ConnectionStatus.NOT_CONNECTED
                If ImageIndex <> RES.ImageManagement.mainImgList.ServerBad Then
                    bReturn = True
                    ImageIndex = RES.ImageManagement.mainImgList.ServerBad
                    SelectedImageIndex = RES.ImageManagement.mainImgList.ServerBad_Selected
                    ' Losing the connection also drops all children. CheckConnection or the
                    ' CONNECTED branch refills them later.
                    Me.Nodes.Clear()
                End If


            Case LocalServerItem.ConnectionStatus.NOT_Initialized
                If ImageIndex <> RES.ImageManagement.mainImgList.ServerUnknown Then
                    bReturn = True
                    ImageIndex = RES.ImageManagement.mainImgList.ServerUnknown
                    SelectedImageIndex = RES.ImageManagement.mainImgList.ServerUnknown_Selected
                End If
            Case LocalServerItem.ConnectionStatus.NOT_ACTIVATED
                ' The icon check stops the suffix from being appended again on every poll.
                If ImageIndex <> RES.ImageManagement.mainImgList.ServerUnknown Then
                    bReturn = True
                    Text = Text & " " & My.Resources.Unregistered
                    ImageIndex = RES.ImageManagement.mainImgList.ServerUnknown
                    SelectedImageIndex = RES.ImageManagement.mainImgList.ServerUnknown_Selected
                End If


            Case LocalServerItem.ConnectionStatus.LOGIN_ERROR
                If ImageIndex <> RES.ImageManagement.mainImgList.ServerWarning Then
                    bReturn = True
                    Text = "Login Error - " & m_lsi.Name
                    ImageIndex = RES.ImageManagement.mainImgList.ServerWarning
                    SelectedImageIndex = RES.ImageManagement.mainImgList.ServerWarning_Selected
                End If


        End Select
        ' The full date and time are compared. Example: a last signal at 09:00 with now at
        ' 09:15 is older than 09:05, so the camera is marked down.
        If LSI.NeedsUpdateCameras Then
            ' Each health entry is matched by ID against the child camera nodes, and entries with
            ' no matching child are ignored.
            Dim hs As HealthCamera
            For Each hs In LSI.HealthStatus.Cameras
                For Each tnCI In Nodes
                    If tnCI.Tag Is "IPCameraItem" Then
                        If (DirectCast(tnCI, CameraItem).CameraID = hs.ID) Then
                            If hs.LastRecievedTime < Now.AddMinutes(-10) Then
                                DirectCast(tnCI, CameraItem).SetCameraStatus(False)
                            Else
                                DirectCast(tnCI, CameraItem).SetCameraStatus(True)
                            End If
                        End If
                    End If
                Next

            Next

            LSI.NeedsUpdateCameras = False
        End If


        Return bReturn
    End Function

    ''' <summary>
    ''' Retries the fetch when the item is marked not connected or no server is loaded. On success
    ''' it marks the item connected and rebuilds the cameras. UpdateStatus runs either way.
    ''' </summary>
    Public Sub CheckConnection()
        If (m_lsi.Status = LocalServerItem.ConnectionStatus.NOT_CONNECTED) Or (m_serLocal Is Nothing) Then
            m_serLocal = CommandChannelCommands.GetServerClass(m_lsi)
            If Not m_serLocal Is Nothing Then
                m_lsi.Status = LocalServerItem.ConnectionStatus.CONNECTED
                If (LSI.RegInformation IsNot Nothing) Then
                End If
                InitCameras(0)
            End If
        End If
        UpdateStatus()
    End Sub

    ''' <summary>
    ''' Drops the Server and all children, then refreshes so the NOT_CONNECTED branch can set the
    ''' bad-server icon.
    ''' </summary>
    Sub Discconect()
        LSI.Status = LocalServerItem.ConnectionStatus.NOT_CONNECTED
        LSI.Server = Nothing
        Me.Nodes.Clear()
        UpdateStatus()
    End Sub


    ''' <summary>
    ''' Refreshes the label from the loaded server's name before deferring to CheckConnection.
    ''' </summary>
    Public Function VerifyConnectionStatus() As Boolean
        Dim bReturn As Boolean = False
        If Not Me.m_serLocal Is Nothing Then
            If Text <> m_serLocal.ServerName Then
                Text = m_serLocal.ServerName
            End If
        End If
        CheckConnection()
        Return bReturn
    End Function

    Public Sub ReloadItem()

    End Sub

End Class
