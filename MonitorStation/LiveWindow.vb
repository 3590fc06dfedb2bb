' A form that shows live video from a list of monitored servers in one of three modes picked at
' load: every camera of one server, a saved layout that can span servers, or a single camera. Each
' mode builds a universal layout of camera tiles on a display label and gives both the previous
' and the new layout to the shared streaming manager. The current layout is kept in a field so
' that the next change, or disposal, can remove it. Server, camera and layout combo boxes let the
' user switch views, and m_bLoaded keeps their handlers quiet while the lists are refilled.
' Callers set the server, the camera or layout, and the mode flags before the form loads.
Imports Elvivex.LIB
Imports Elvivex.UI
Imports DorbeTia.UI
Public Class LiveWindow
    ''' <summary>
    ''' Server being shown. While Nothing, every Initialize method exits without changing the view.
    ''' </summary>
    Private m_lsi As Elvivex.UI.LocalServerItem = Nothing
    ''' <summary>
    ''' Zero means no camera. LoadServerList fills in the first camera only while this is still
    ''' zero.
    ''' </summary>
    Private m_iCameraID As Integer = 0
    Private m_iLayoutID As Integer = 0
    ''' <summary>
    ''' Layout currently registered with the streaming manager. It is passed as the outgoing layout
    ''' on each change and on disposal so that the manager can drop it.
    ''' </summary>
    Protected m_CurrentVIUniversalLayout As Elvivex.UI.VIUniversalLayout = Nothing
    ''' <summary>
    ''' Server list supplied by the creator. It is searched by UniqueServerID and used to resolve
    ''' servers named in layout strings.
    ''' </summary>
    Private m_aryLsi As ArrayList
    ''' <summary>
    ''' Stays False until the combo boxes are filled, and is cleared again while a server change
    ''' refills them, so the SelectedIndexChanged handlers ignore programmatic selections.
    ''' </summary>
    Private m_bLoaded As Boolean = False
    ''' <summary>
    ''' Display surface for the video. Each Initialize method swaps in a new label, so after the
    ''' first swap this no longer refers to the designer's lblLive.
    ''' </summary>
    Private m_lblLive As Label
    ''' <summary>
    ''' Set only in single-camera mode. The aspect timer reads its image size, and a layout change
    ''' clears it.
    ''' </summary>
    Private m_CameraLayoutItem As CameraLayoutItem
    ''' <summary>
    ''' In LiveWindow_Load, ServerInit is checked before ClassInit, so if both are set the server
    ''' view wins.
    ''' </summary>
    Private m_bServerInit As Boolean = False
    Private m_bClassInit As Boolean = False
    Private m_lcInit As Elvivex.LIB.LayoutClass


    ''' <summary>
    ''' Entry in the server combo box that pairs a display name with its server item. ToString
    ''' supplies the text the box shows.
    ''' </summary>
    Private Class myComboBox
        Public strName As String
        Public lsi As LocalServerItem
        Public bAll As Boolean = False
        Public Overrides Function ToString() As String
            Return strName
        End Function
    End Class

    ''' <summary>
    ''' Entry in the camera combo box. It shows the camera name and keeps the camera so that its ID
    ''' can be read on selection.
    ''' </summary>
    Private Class myCameraCombo
        Public c As Elvivex.LIB.Camera
        Public Overrides Function ToString() As String
            Return c.CameraName
        End Function
    End Class


    Public Sub New(ByRef aryLsi As ArrayList)

        ' The InitializeComponent() call is required for Windows Forms designer support.
        InitializeComponent()
        ' The caller's list object is kept, not a copy, so servers added to it later are visible
        ' here.
        m_aryLsi = aryLsi
        ' The designer label becomes the first display surface. The Initialize methods later
        ' replace it.
        m_lblLive = lblLive
        ' Add any initialization after the InitializeComponent() call.

    End Sub


    Public Property Lsi() As Elvivex.UI.LocalServerItem
        Get
            Return m_lsi
        End Get
        Set(ByVal value As Elvivex.UI.LocalServerItem)
            m_lsi = value
        End Set
    End Property

    Public Property CameraID() As Integer
        Get
            Return m_iCameraID
        End Get
        Set(ByVal value As Integer)
            m_iCameraID = value
        End Set
    End Property

    Public Property LayoutID() As Integer
        Get
            Return m_iLayoutID
        End Get
        Set(ByVal value As Integer)
            m_iLayoutID = value
        End Set
    End Property
    Public Property InitLayoutClass() As Elvivex.LIB.LayoutClass
        Get
            Return m_lcInit
        End Get
        Set(ByVal value As Elvivex.LIB.LayoutClass)
            m_lcInit = value
        End Set
    End Property


    Public Property UniqueServerID() As Long
        Get
            ' With no server selected the ID reads as 0.
            If m_lsi Is Nothing Then Return 0
            Return m_lsi.Server.UniqueServerID
        End Get
        Set(ByVal value As Long)
            ' Linear search in which the first match wins. Items without a Server are skipped, and
            ' if nothing matches m_lsi stays Nothing, so a later Initialize does nothing.
            m_lsi = Nothing
            For Each serverItem As Elvivex.UI.LocalServerItem In m_aryLsi
                If serverItem.Server IsNot Nothing Then
                    If serverItem.Server.UniqueServerID = value Then
                        m_lsi = serverItem
                        Exit For
                    End If
                End If
            Next
        End Set
    End Property

    Public Property ServerInit() As Boolean
        Get
            Return m_bServerInit
        End Get
        Set(ByVal value As Boolean)
            m_bServerInit = value
        End Set
    End Property

    Public Property ClassInit() As Boolean
        Get
            Return m_bClassInit
        End Get
        Set(ByVal value As Boolean)
            m_bClassInit = value
        End Set
    End Property

    ''' <summary>
    ''' The server combo's visibility stands for the visibility of all selectors. When they are
    ''' shown, the label sits undocked at Top 25 below them. When they are hidden, it fills the
    ''' form, and the aspect timer then adds no offset.
    ''' </summary>
    Public Property ShowSelectors() As Boolean
        Get
            Return cboServer.Visible
        End Get
        Set(ByVal value As Boolean)
            If value Then
                cboServer.Visible = True
                cboCamera.Visible = True
                cboLayouts.Visible = True
                Label1.Visible = True
                Label2.Visible = True
                lblLayouts.Visible = True
                lblLive.Top = 25
                lblLive.Dock = System.Windows.Forms.DockStyle.None
            Else
                cboServer.Visible = False
                cboCamera.Visible = False
                cboLayouts.Visible = False
                Label1.Visible = False
                Label2.Visible = False
                lblLayouts.Visible = False
                lblLive.Top = 0
                lblLive.Dock = System.Windows.Forms.DockStyle.Fill
            End If

        End Set
    End Property

    ''' <summary>
    ''' Shows every camera of the selected server. The new label copies the current one's bounds and
    ''' is anchored on all four sides so it stretches with the form. False is passed for lShowTitle.
    ''' </summary>
    Public Sub InitializeServer()
        If m_lsi Is Nothing Then Exit Sub
        If m_lsi.Server Is Nothing Then Exit Sub
        Me.Text = My.Resources.LiveWindow & " - " & m_lsi.Server.ServerName
        Dim lbl As New Label
        lbl.Left = m_lblLive.Left
        lbl.Top = m_lblLive.Top
        lbl.Width = m_lblLive.Width
        lbl.Height = m_lblLive.Height
        lbl.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Me.Controls.Remove(m_lblLive)
        Me.Controls.Add(lbl)
        m_lblLive = lbl
        ChangeLayoutToServer(m_lsi, m_lblLive, False)
    End Sub

    ''' <summary>
    ''' Needs InitLayoutClass set. The whole server list is passed, so entries in the layout may
    ''' refer to other servers.
    ''' </summary>
    Public Sub InitializeClass()
        If m_lsi Is Nothing Then Exit Sub
        If m_lsi.Server Is Nothing Then Exit Sub
        If m_lcInit Is Nothing Then Exit Sub
        Me.Text = My.Resources.LiveWindow & " - " & m_lsi.Server.ServerName & " - " & m_lcInit.Name

        Dim lbl As New Label
        lbl.Left = m_lblLive.Left
        lbl.Top = m_lblLive.Top
        lbl.Width = m_lblLive.Width
        lbl.Height = m_lblLive.Height
        lbl.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Me.Controls.Remove(m_lblLive)
        Me.Controls.Add(lbl)
        m_lblLive = lbl
        ChangeLayoutToMultiLayoutClass(m_lcInit, m_aryLsi, m_lblLive)
    End Sub


    ''' <summary>
    ''' Single-camera view. It exits before touching the label when the server is missing or the
    ''' server has no camera with m_iCameraID.
    ''' </summary>
    Public Sub InitializeImage()
        Dim vul As New Elvivex.UI.VIUniversalLayout(1, False)
        Dim lbl As Label
        If m_lsi Is Nothing Then Exit Sub
        If m_lsi.Server Is Nothing Then Exit Sub
        If m_lsi.Server.Cameras.GetCameraID(m_iCameraID) Is Nothing Then Exit Sub
        Me.Text = My.Resources.LiveWindow & " - " & m_lsi.Server.ServerName & " - " & m_lsi.Server.Cameras.GetCameraID(m_iCameraID).CameraName
        lbl = New Label
        lbl.Left = m_lblLive.Left
        lbl.Top = m_lblLive.Top
        lbl.Width = m_lblLive.Width
        lbl.Height = m_lblLive.Height
        lbl.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Dim lblOld As Label = m_lblLive
        Me.Controls.Remove(m_lblLive)
        Me.Controls.Add(lbl)
        m_lblLive = lbl
        If m_lsi Is Nothing Or m_iCameraID = 0 Then Exit Sub
        Dim newServerLayoutItem As New Elvivex.UI.ServerLayoutItem(m_lsi)
        ' A one-tile layout holding one camera item, flagged as a live window with zoom handling.
        ' The timer reads its image size later.
        m_CameraLayoutItem = New CameraLayoutItem(m_iCameraID, 1, Elvivex.LIB.VI.UseDirectShow, False, False, False)
        m_CameraLayoutItem.bIsLiveWindow = True
        m_CameraLayoutItem.HandleZoom = True
        newServerLayoutItem.AddCameraLayout(m_CameraLayoutItem)
        vul.AddServerLayout(newServerLayoutItem)
        vul.AddContainerControl(m_lblLive, "", DispLayout.BlankImageColor, Nothing)
        vul.SetWindowSize()
        ' On the first call the outgoing layout is Nothing.
        DataStreamingManager.LocalDataStreamManager.AddRemoveUniveralLayout(m_CurrentVIUniversalLayout, vul)
        m_CurrentVIUniversalLayout = vul
        If lblOld IsNot lblLive Then lblOld.Dispose()
        ' Restarts the aspect fit for the newly chosen camera.
        Me.TimerAspectAdjust.Enabled = True
    End Sub


    ''' <summary>
    ''' Passes Nothing as the new layout so the manager removes the current one. Exceptions are
    ''' swallowed so that disposal cannot fail here.
    ''' </summary>
    Private Sub LiveWindow_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Try
            DataStreamingManager.LocalDataStreamManager.AddRemoveUniveralLayout(m_CurrentVIUniversalLayout, Nothing)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The server list is loaded first because it defaults m_lsi and m_iCameraID, which the
    ''' Initialize methods need.
    ''' </summary>
    Private Sub LiveWindow_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Icon = My.Resources.OEMManagement.viewer()
        LoadServerList()
        If m_bServerInit Then
            InitializeServer()
        ElseIf m_bClassInit Then
            InitializeClass()
        Else
            InitializeImage()
        End If


    End Sub
    ''' <summary>
    ''' Re-lays the tiles and re-enables the timer to refit the height. Setting Me.Height in the
    ''' timer raises this event again, and the tick then disables the timer at its end.
    ''' </summary>
    Private Sub LiveWindow_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If Not m_CurrentVIUniversalLayout Is Nothing Then
            m_CurrentVIUniversalLayout.SetWindowSize()
        End If
        Me.TimerAspectAdjust.Enabled = True
    End Sub

    ''' <summary>
    ''' Fills the server box and selects the entry matching a preset m_lsi, or the first server if
    ''' none was set. m_bLoaded is set only after the layout and camera boxes are filled, so those
    ''' selections trigger no rebuild.
    ''' </summary>
    Private Sub LoadServerList()
        Dim bFirst As Boolean = True
        Dim bSelect As Boolean = False
        cboServer.Items.Clear()
        If Me.m_aryLsi Is Nothing Then Exit Sub
        For Each serverItem As Elvivex.UI.LocalServerItem In Me.m_aryLsi
            If serverItem.Server IsNot Nothing Then
                If bFirst And bSelect Then
                    Me.m_lsi = serverItem
                    bFirst = False
                End If
                Dim x As New myComboBox
                x.strName = serverItem.Name
                x.lsi = serverItem
                cboServer.Items.Add(x)
            End If

        Next
        ' Computed after the loop, so it reflects only whether the caller preset a server.
        bSelect = Me.m_lsi IsNot Nothing
        If cboServer.Items.Count > 0 Then

            If bSelect Then
                For Each z As myComboBox In cboServer.Items
                    ' Reference comparison. The preset item must be the same object held in
                    ' m_aryLsi.
                    If z.lsi Is Me.m_lsi Then cboServer.SelectedItem = z

                Next
            Else
                cboServer.SelectedIndex = 0

            End If
            LoadLayoutBox()
            LoadCameraBox()
            m_bLoaded = True
            If cboCamera.Items.Count > 0 Then
                ' LoadCameraBox already selected index 0, so setting it again raises no change
                ' event and does not start InitializeImage.
                cboCamera.SelectedIndex = 0
                ' A caller-set camera is kept. For example, a preset ID 5 stays 5 even if the
                ' first camera listed is 3.
                If m_iCameraID = 0 Then
                    Dim q As myCameraCombo = cboCamera.Items(0)
                    m_iCameraID = q.c.CameraID
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns before clearing when there is no server, so the box keeps its previous cameras in
    ''' that case.
    ''' </summary>
    Private Sub LoadCameraBox()
        If m_lsi Is Nothing Then Exit Sub
        If m_lsi.Server Is Nothing Then Exit Sub
        cboCamera.Items.Clear()
        For Each c As Elvivex.LIB.Camera In m_lsi.Server.Cameras
            Dim x As New myCameraCombo
            x.c = c
            cboCamera.Items.Add(x)
        Next
        If cboCamera.Items.Count > 0 Then
            cboCamera.SelectedIndex = 0

        End If
    End Sub

    ''' <summary>
    ''' Items are added in LayoutArray order, so a selected index maps straight back into
    ''' LayoutArray in cboLayouts_SelectedIndexChanged.
    ''' </summary>
    Private Sub LoadLayoutBox()
        cboLayouts.Items.Clear()
        If m_lsi Is Nothing Then Exit Sub
        If Not m_lsi.LayoutArray Is Nothing Then
            For Each lc As Elvivex.LIB.LayoutClass In m_lsi.LayoutArray
                cboLayouts.Items.Add(lc.Name)
            Next
        End If
        ' The layout selector appears only when layouts exist and the selectors are visible.
        If cboLayouts.Items.Count > 0 And cboServer.Visible Then
            cboLayouts.Visible = True
            lblLayouts.Visible = True
            cboLayouts.SelectedIndex = 0
        Else
            cboLayouts.Visible = False
            lblLayouts.Visible = False
        End If
    End Sub


    ''' <summary>
    ''' Switches server and refills both boxes with events suppressed.
    ''' </summary>
    Private Sub cboServer_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboServer.SelectedIndexChanged
        If cboServer.SelectedIndex < 0 Then Exit Sub
        If m_bLoaded Then
            Dim x As myComboBox = cboServer.Items(cboServer.SelectedIndex)
            m_lsi = x.lsi
            m_bLoaded = False
            LoadCameraBox()
            LoadLayoutBox()
            m_bLoaded = True
            If cboCamera.Items.Count > 0 Then
                ' Going to -1 and then 0 forces a real index change. The -1 event exits early, and
                ' the 0 event runs InitializeImage for the new server's first camera.
                cboCamera.SelectedIndex = -1
                cboCamera.SelectedIndex = 0
            End If
        End If
    End Sub

    Private Sub cboCamera_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCamera.SelectedIndexChanged
        If cboCamera.SelectedIndex < 0 Then Exit Sub
        If m_bLoaded Then

            Dim x As myCameraCombo = cboCamera.Items(cboCamera.SelectedIndex)
            m_iCameraID = x.c.CameraID
            InitializeImage()
        End If
    End Sub

    Private Sub cboLayouts_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLayouts.SelectedIndexChanged
        If m_bLoaded Then
            If cboLayouts.SelectedIndex < 0 Then Exit Sub
            ' Relies on the box having been filled from this same server's LayoutArray.
            Dim lc As Elvivex.LIB.LayoutClass = m_lsi.LayoutArray(cboLayouts.SelectedIndex)
            ChangeLayoutToLayoutClass(lc, m_lsi, m_lblLive)
        End If
    End Sub


    ''' <summary>
    ''' Builds a grid from a saved layout. Each comma-separated entry is either a camera number on
    ''' the layout's own ServerID, or a server and camera joined by a dash. For example, "4,2-7"
    ''' gives camera 4 on lc.ServerID and then camera 7 on server 2. Entries containing more than
    ''' one dash are ignored.
    ''' </summary>
    Public Sub ChangeLayoutToLayoutClass(ByRef lc As Elvivex.LIB.LayoutClass, ByRef lsi As Elvivex.UI.LocalServerItem, ByRef ctl As Control)
        Dim aryCamLayout As New ArrayList
        Dim aryDash() As String
        Dim cam As Elvivex.LIB.Camera
        Dim carray As String
        Dim u As Elvivex.UI.VIUniversalLayout
        Dim ca As Elvivex.UI.CamLayout
        Dim aryCams() As String
        ' The title uses the form's server, not the lsi argument.
        Me.Text = My.Resources.LiveWindow & " - " & m_lsi.Server.ServerName & " - " & lc.Name
        ' Leaves single-camera state, so the aspect timer no longer has an item to measure.
        m_iCameraID = 0
        m_CameraLayoutItem = Nothing
        ctl.Controls.Clear()
        carray = lc.Cameras  '(1-33)  1 -33 means server 1 camera 33
        aryCams = carray.Split(",")
        For Each camstr As String In aryCams
            aryDash = camstr.Split("-")
            If aryDash.Length = 1 Then

                ca = New CamLayout
                cam = MainLayoutControl.GetCameraFromAryLsi(lc.ServerID, camstr, m_aryLsi)
                ' An unknown camera becomes a blank camera with ID 0, so its grid slot is kept.
                If cam Is Nothing Then
                    cam = New Elvivex.LIB.Camera
                    cam.CameraID = 0
                    cam.CameraName = ""
                End If
                ca.c = cam
                ca.lsi = MainLayoutControl.GetLsiByServerID(m_aryLsi, lc.ServerID)
                aryCamLayout.Add(ca)

            ElseIf aryDash.Length = 2 Then

                cam = MainLayoutControl.GetCameraFromAryLsi(aryDash(0), aryDash(1), m_aryLsi)
                ca = New CamLayout
                If cam Is Nothing Then
                    cam = New Elvivex.LIB.Camera
                    cam.CameraID = 0
                    cam.CameraName = ""
                End If
                ca.c = cam
                ca.lsi = MainLayoutControl.GetLsiByServerID(m_aryLsi, aryDash(0))
                ' A dash entry whose server is not found is dropped, which shifts later tiles up.
                ' A single-number entry is always kept.
                If ca.lsi IsNot Nothing Then
                    aryCamLayout.Add(ca)
                End If
            End If

        Next

        u = MainLayoutControl.GetFrontPanelLayout(aryCamLayout, ctl, lc.LayoutGrid, True, False)
        DataStreamingManager.LocalDataStreamManager.AddRemoveUniveralLayout(m_CurrentVIUniversalLayout, u)
        Me.m_CurrentVIUniversalLayout = u
    End Sub

    ''' <summary>
    ''' Same parsing as ChangeLayoutToLayoutClass, but dash entries are kept even when their server
    ''' is not found. The control stays hidden while it is rebuilt.
    ''' </summary>
    Public Sub ChangeLayoutToMultiLayoutClass(ByRef lc As Elvivex.LIB.LayoutClass, ByRef aryLsi As ArrayList, ByRef ctl As Control)
        Dim aryCamLayout As New ArrayList
        Dim aryCommas() As String
        Dim aryDash() As String
        Dim cam As Elvivex.LIB.Camera
        Dim carray As String
        Dim u As Elvivex.UI.VIUniversalLayout
        Dim ca As Elvivex.UI.CamLayout
        ctl.Visible = False
        ctl.Controls.Clear()
        carray = lc.Cameras  '(1-33)  1 -33 means server 1 camera 33
        aryCommas = carray.Split(",")
        For Each camstr As String In aryCommas
            aryDash = camstr.Split("-")
            If aryDash.Length = 1 Then

                ca = New CamLayout
                cam = MainLayoutControl.GetCameraFromAryLsi(lc.ServerID, camstr, aryLsi)
                If cam Is Nothing Then
                    cam = New Elvivex.LIB.Camera
                    cam.CameraID = 0
                    cam.CameraName = ""
                End If
                ca.c = cam
                ca.lsi = MainLayoutControl.GetLsiByServerID(aryLsi, lc.ServerID)
                aryCamLayout.Add(ca)

            ElseIf aryDash.Length = 2 Then

                cam = MainLayoutControl.GetCameraFromAryLsi(aryDash(0), aryDash(1), aryLsi)
                ca = New CamLayout
                If cam Is Nothing Then
                    cam = New Elvivex.LIB.Camera
                    cam.CameraID = 0
                    cam.CameraName = ""
                End If
                ca.c = cam
                ca.lsi = MainLayoutControl.GetLsiByServerID(aryLsi, aryDash(0))
                aryCamLayout.Add(ca)
            End If

        Next

        ' The one-plus-five and five-plus-one grids are exchanged before the layout is built. All
        ' other grids pass through unchanged.
        If lc.LayoutGrid = Elvivex.LIB.VITypes.LAYOUT_GRID.GRID_ONEPLUSFIVE Then
            u = MainLayoutControl.GetFrontPanelLayout(aryCamLayout, ctl, Elvivex.LIB.VITypes.LAYOUT_GRID.GRID_FIVEPLUSONE, False, False)
        ElseIf lc.LayoutGrid = Elvivex.LIB.VITypes.LAYOUT_GRID.GRID_FIVEPLUSONE Then
            u = MainLayoutControl.GetFrontPanelLayout(aryCamLayout, ctl, Elvivex.LIB.VITypes.LAYOUT_GRID.GRID_ONEPLUSFIVE, False, False)
        Else
            u = MainLayoutControl.GetFrontPanelLayout(aryCamLayout, ctl, lc.LayoutGrid, False, False)
        End If
        DataStreamingManager.LocalDataStreamManager.AddRemoveUniveralLayout(m_CurrentVIUniversalLayout, u)
        ctl.Visible = True
        Me.m_CurrentVIUniversalLayout = u
    End Sub


    ''' <summary>
    ''' Builds a grid of every camera on one server, ordered by CameraPosition.
    ''' </summary>
    Public Sub ChangeLayoutToServer(ByRef lsi As Elvivex.UI.LocalServerItem, ByRef ctl As Control, Optional ByVal lShowTitle As Boolean = True)
        Static m_Server As Elvivex.LIB.Server = Nothing
        m_Server = lsi.Server
        ctl.Visible = False
        ctl.Controls.Clear()

        Dim aryCamLayout As New ArrayList
        Dim countVal As Integer
        ' Finds the highest position. The counter starts at 0, so position 0 is always scanned.
        For Each cam As Elvivex.LIB.Camera In lsi.Server.Cameras
            If cam.CameraPosition > countVal Then
                countVal = cam.CameraPosition
            End If
        Next 'Find highest camera layout position
        ' Cameras are collected position by position, and ties keep collection order. For example,
        ' A at 2, B at 0 and C at 2 give B, A, C. Cameras with negative positions are not placed.
        For tempPos As Integer = 0 To countVal
            For Each cam As Elvivex.LIB.Camera In lsi.Server.Cameras
                If tempPos = cam.CameraPosition Then
                    Dim ca As New Elvivex.UI.CamLayout
                    ca.c = cam
                    ca.lsi = lsi
                    aryCamLayout.Add(ca)
                End If
            Next
        Next 'Place cameras into camera layout
        ' The grid shape is chosen from the total number of cameras on the server.
        Dim u As Elvivex.UI.VIUniversalLayout = MainLayoutControl.GetFrontPanelLayout(aryCamLayout, ctl, Elvivex.LIB.DispWindow.DefaultLayout(lsi.Server.Cameras.Count), Not lShowTitle, False)

        ' RTSPSUB streaming is used in normal bandwidth, or in low bandwidth when only one tile is
        ' shown. Everything else uses MP4. The mode is set before the new layout is handed to the
        ' manager.
        If MonitorStation.m_mOptions.LowBandwidth = MonitorStationOptions.BandwidthMode.Normal Or _
            (MonitorStation.m_mOptions.LowBandwidth = MonitorStationOptions.BandwidthMode.Low And aryCamLayout.Count = 1) Then
            DataStreamingManager.LocalDataStreamManager.DefaultStreamingMode = Elvivex.LIB.VITypes.StreamingMode.RTSPSUB
        Else
            DataStreamingManager.LocalDataStreamManager.DefaultStreamingMode = Elvivex.LIB.VITypes.StreamingMode.MP4
        End If
        DataStreamingManager.LocalDataStreamManager.AddRemoveUniveralLayout(m_CurrentVIUniversalLayout, u)
        ctl.Visible = True
        Me.m_CurrentVIUniversalLayout = u
    End Sub

    ''' <summary>
    ''' Fits the form height to the camera's aspect ratio: height equals label width times image
    ''' height divided by image width, plus the label's Top when the selectors show. For example, a
    ''' 640-wide label with a 1920×1080 image gives 360, plus 25 gives 385.
    ''' </summary>
    Private Sub TimerAspectAdjust_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerAspectAdjust.Tick


        ' The outer Try absorbs any exception, for instance when m_CameraLayoutItem is Nothing
        ' outside single-camera mode.
        Try

            If m_CameraLayoutItem.ImageWidth > 0 AndAlso m_CameraLayoutItem.ImageHeight > 0 Then
                Dim dImageHeight As Double
                Dim dAspect As Double = m_CameraLayoutItem.ImageWidth
                dImageHeight = m_CameraLayoutItem.ImageHeight
                Try
                    If dAspect > 0 Then

                        If cboServer.Visible Then
                            Me.Height = CInt((m_lblLive.Width * dImageHeight) / dAspect) + lblLive.Top
                        Else
                            Me.Height = ((m_lblLive.Width * dImageHeight) / dAspect)
                        End If
                    End If
                Catch ex As Exception
                End Try
                ' The timer stops only after real image dimensions arrive. Until then it keeps
                ' polling.
                Me.TimerAspectAdjust.Enabled = False
            End If
        Catch ex As Exception
        End Try

    End Sub
End Class
