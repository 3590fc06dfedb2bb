' Runs startup and menu handling for the monitoring main form. The Load handler reads
' configuration from the registry, or from an XML file when the registry names one, then applies
' branding and logs the user in by one of several paths. It then builds the server list m_aryLsi
' according to the login mode and hands that one list to the layout, timers, tree, PTZ, audio and
' door status objects and to several shared static holders. Last, it restores window geometry and
' panel states. The menu handlers open auxiliary windows through m_hWindows, keyed by an
' MSTypes.Dialogs value, which holds one form per dialog kind: created on first use, recreated
' once disposed, and otherwise restored from minimized and brought to the front. Logout starts the
' executable again with a "restart" argument and closes this instance.
Imports System.IO
Imports Elvivex
Imports elvivex.LIB
Imports Elvivex.UI
Imports Elvivex.RES
Imports System.Xml
Imports System.Threading
Imports DorbeTia.UI
Imports System.DirectoryServices
Imports System.Runtime.InteropServices

Partial Public Class MonitorStation
    Inherits System.Windows.Forms.Form

#Region "Startup"
    ''' <summary>
    ''' Runs once when the form loads, and its order matters because later steps read state set by
    ''' earlier ones. Options must exist before login and server loading, and the server list must
    ''' exist before the layout, timers and tree are built. m_bLoaded is set only after every other
    ''' step, just before the final tree resize. A cancelled login returns early and leaves m_Layout
    ''' unset, which mnuExit_Click allows for.
    ''' </summary>
    Private Sub MonitorStation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strDefaultUserName As String = String.Empty
        ' KeyPreview lets the form receive key events before the focused child control does.
        Me.KeyPreview = True
        ' Turns off the check WinForms makes for controls accessed from a thread other than the
        ' one that created them.
        CheckForIllegalCrossThreadCalls = False

        'Set Default Database Connection
        SQLDB.glbConnectionString = My.Resources.DefaultSql

        'Set Registry Connection
        VIConfig.SetConfigMode(VIConfig.ConfigSource.WindowsRegistryMode, My.Resources.DefaultRegKey, Nothing)

        ' Registry mode has to be active before this read, because the UseXML value itself comes
        ' from the registry. A non-empty value switches all later configuration reads to XML file
        ' mode, passing that value and "MonitorStation".
        Dim strRegKey As String = VIConfig.VIGetConfigureValue("UseXML")
        If (strRegKey IsNot Nothing AndAlso Len(strRegKey) > 0) Then
            VIConfig.SetConfigMode(VIConfig.ConfigSource.XmlFileMode, strRegKey, "MonitorStation")
        End If

        ' Branding is loaded here because the title, menus and About text below read CompanyName,
        ' SupportURL, LicenseFile and OEMAppName from it.
        OEMControl.glbOEMControl.Load(OEMControl.OEMProductType.None, "")

        Me.Icon = My.Resources.OEMManagement.viewer
        ' The options object and these collections are created before ConfigureMonitorOptions,
        ' which works on the options that every later step reads.
        Me.m_mOptions = New MonitorStationOptions
        m_aryActionsToService = New ArrayList
        EventChannelManager = New EventChannel
        Me.m_aryLiveWindows = New List(Of LiveWindowEx)

        'Processes Options and Picks Startup Layout
        ConfigureMonitorOptions()

        'Setup Screen Toolbar
        tsUserInformation.Renderer = New CustomToolStripRenderer
        tsLayouts.Renderer = New CustomToolStripRenderer
        tssWidescreen.Renderer = New CustomToolStripRenderer

        'Initialize Cameras Which have PTZ Flagged for nowforce
        Me.m_hshForceNowCameras = New Hashtable

        'Update Strings
        Me.Text = OEMControl.glbOEMControl.CompanyName & " - " & My.Resources.OEMManagement.MonitorStation
        ' For OEM builds, remote support and the IP menu are hidden outright. The online-support
        ' and licence items are hidden only when the branding supplies no support URL or licence
        ' file.
        If OEMControl.IsOEM() = True Then
            Me.RemoteSupportToolStripMenuItem.Visible = False
            Me.mnuIpAddr.Visible = False
            If String.IsNullOrEmpty(OEMControl.glbOEMControl.SupportURL) Then
                Me.mnuOnline.Visible = False
            End If
            If String.IsNullOrEmpty(OEMControl.glbOEMControl.LicenseFile) Then
                Me.mnuLicenseAgreement.Visible = False
            End If
        End If

        Me.mnuAbout.Text = My.Resources.Resources.About & " " & OEMControl.glbOEMControl.OEMAppName

        'Load Images Onto buttons
        Me.tsbLayoutWide18.Image = ImageManagement.GetImage(ImageManagement.Key.MonitorLayout16x9_small)
        Me.tsbLayoutWide24.Image = ImageManagement.GetImage(ImageManagement.Key.MonitorLayout16x9_big)

        Me.picFM.Image = ImageManagement.GetImage(ImageManagement.Key.FACILITY_MAP)
        Me.picLayout.Image = ImageManagement.GetImage(ImageManagement.Key.SHOW_LAYOUT)
        Me.picEnterprise.Image = ImageManagement.GetImage(ImageManagement.Key.ENTERPRISE)

        If Me.m_mOptions.HideEnterpriseView = True Then
            Me.picEnterprise.Visible = False
        End If


        Dim strLoginPassword As String = String.Empty

        ' The login form is created even when it is never shown, because the login-server modes
        ' below call GetLoginServerAryLsi on this same instance to fetch the server list.
        Dim monitorLog As New MonitorLogin

        'Modifications here for logging in Specifically as the windows user
        Dim IsFirstAdUser As Boolean = False

        If Me.m_mOptions.LoginModeType = MonitorStationOptions.LoginMode.ActiveDirectoryAdmin Or _
           Me.m_mOptions.LoginModeType = MonitorStationOptions.LoginMode.ActiveDirectoryDatabaseMode Or _
           Me.m_mOptions.LoginModeType = MonitorStationOptions.LoginMode.ActiveDirectoryLoginServerMode Or _
           Me.m_mOptions.LoginModeType = MonitorStationOptions.LoginMode.ActiveDirectoryNetwork Then

            Dim strCurrent As String = System.Environment.UserDomainName & "\" & System.Environment.UserName


            If Me.m_mOptions.IsLastADUser(strCurrent) = True Then
                IsFirstAdUser = True
            End If
        End If


        'Initialize Login
        If Me.m_mOptions.BypassSecurity = True Then
            ' There are three paths when BypassSecurity is True. A matching Active Directory user
            ' keeps the stored password and shows the Windows user name. Otherwise auto-login
            ' copies the stored user and password into the current credentials. Otherwise the
            ' dialog runs, and Cancel clears ExitConfirm, closes the form and stops loading.
            If IsFirstAdUser = True Then
                Me.SecurityAdministratorMode(Me.m_mOptions.IsAdmin)
                Me.tsTxtCurrentUser.Text = System.Environment.UserName

                strLoginPassword = Me.m_mOptions.CurrentPassword

            Else
                If Me.m_mOptions.EnableAutoLogin = True Then
                    Me.tsTxtCurrentUser.Text = Me.m_mOptions.AutoLoginUser
                    Me.SecurityAdministratorMode(Me.m_mOptions.IsAdmin)
                    Me.m_mOptions.CurrentUserName = Me.m_mOptions.AutoLoginUser
                    Me.m_mOptions.CurrentPassword = Me.m_mOptions.AutoLoginPass
                    strLoginPassword = Me.m_mOptions.AutoLoginPass
                Else
                    'Else do display
                    If (monitorLog.ShowDialog() = Windows.Forms.DialogResult.Cancel) Then
                        'User Clicked Cancel do Not Load
                        Me.m_mOptions.ExitConfirm = False
                        Me.Close()
                        Return
                    End If
                    ' The domain-qualified name becomes CurrentUserName, which SetupContainer
                    ' later receives together with CurrentPassword, while the toolbar shows the
                    ' display name.
                    strDefaultUserName = monitorLog.UserDomainName
                    Me.tsTxtCurrentUser.Text = monitorLog.UserDisplayName
                    Me.SecurityAdministratorMode(Me.m_mOptions.IsAdmin)
                    Me.m_mOptions.CurrentUserName = monitorLog.UserDomainName
                    Me.m_mOptions.CurrentPassword = monitorLog.txtPassword.Text
                    strLoginPassword = monitorLog.txtPassword.Text
                End If
            End If
        Else
            ' With BypassSecurity False no login takes place: the user is named with the
            ' Administrator resource string and the password is empty.
            Me.tsTxtCurrentUser.Text = My.Resources.Resources.MonitorStation_Administrator
            Me.m_mOptions.CurrentUserName = My.Resources.Resources.MonitorStation_Administrator
            strLoginPassword = ""
        End If
        ' Under Mono the strip sizes the box to the text it held at its first layout, before the
        ' user was known, so the box is kept at least as wide as its layout sets it.
        Me.tsTxtCurrentUser.TextBox.MinimumSize = New Size(100, 0)

        'Loads treeview images
        Me.tvNetwork.ImageList = ImageManagement.GetNewMainImgList()


        'Get Servers based on Configuation Setting
        Select Case Me.m_mOptions.LoginModeType
            ' The two administrator modes read servers through
            ' LocalServerItem.GetLocalServerItems. A Nothing result is replaced by an empty list
            ' so that the Count check and later users of the list get a real object. An empty list
            ' opens the add/remove servers handler.
            Case MonitorStationOptions.LoginMode.ActiveDirectoryAdmin
                Me.m_aryLsi = LocalServerItem.GetLocalServerItems()
                If Me.m_aryLsi Is Nothing Then
                    Me.m_aryLsi = New ArrayList
                End If
                If Me.m_aryLsi.Count = 0 Then
                    'Pop Up the Add/Remove 
                    Me.mnuServers_AddRemove_Click(Nothing, Nothing)
                End If

            Case MonitorStationOptions.LoginMode.AdministratorMode
                Me.m_aryLsi = LocalServerItem.GetLocalServerItems() 'Reads from registry
                If Me.m_aryLsi Is Nothing Then
                    Me.m_aryLsi = New ArrayList
                End If
                If Me.m_aryLsi.Count = 0 Then
                    'Pop Up the Add/Remove 
                    Me.mnuServers_AddRemove_Click(Nothing, Nothing)
                End If

            ' The network, database and login-server modes each take the server list from their
            ' own source and hide the XML import/export items and their separator.
            Case MonitorStationOptions.LoginMode.NetworkUserMode, MonitorStationOptions.LoginMode.ActiveDirectoryNetwork
                Me.m_aryLsi = Me.m_mOptions.GetNetworkAryLsi() 'Gets from User Xml for network users
                Me.mnuExportXml.Visible = False 'Administration Feature
                Me.mnuImportXml.Visible = False 'Administration Feature
                ToolStripSeparator1.Visible = False 'Administration Feature

            Case MonitorStationOptions.LoginMode.DatabaseMode, MonitorStationOptions.LoginMode.ActiveDirectoryDatabaseMode
                Me.m_aryLsi = Me.m_mOptions.GetDatabaseAryLsi()  'Gets from Database File 
                Me.mnuExportXml.Visible = False 'Administration Feature
                Me.mnuImportXml.Visible = False 'Administration Feature
                ToolStripSeparator1.Visible = False 'Administration Feature

            Case MonitorStationOptions.LoginMode.LoginServerMode, MonitorStationOptions.LoginMode.ActiveDirectoryLoginServerMode
                Me.m_aryLsi = monitorLog.GetLoginServerAryLsi()   'Gets from Active Monitor Server
                Me.mnuExportXml.Visible = False 'Administration Feature
                Me.mnuImportXml.Visible = False 'Administration Feature
                ToolStripSeparator1.Visible = False 'Administration Feature
        End Select


        ' Any of the three side panels or the panel holding them changing size re-fits the tree.
        ' ResizeTreeView is also called directly once the panel states are restored.
        AddHandler pnlTreeView.SizeChanged, AddressOf Me.TreePanel_SizeChanged
        AddHandler ptzIntegrated.SizeChanged, AddressOf Me.TreePanel_SizeChanged
        AddHandler wpcAudio.SizeChanged, AddressOf Me.TreePanel_SizeChanged
        AddHandler tcSearchNode.SizeChanged, AddressOf Me.TreePanel_SizeChanged
        ' Every control already in the top toolbar panel is passed to AddTopToolbar.
        For Each ctl As Control In tscMainToolsStripContainer.TopToolStripPanel.Controls
            AddTopToolbar(ctl)
        Next

        ' Wheel events over the front, main and left panels are all routed to the Shared
        ' MainLayoutControl.MouseWheel handler.
        AddHandler pnlFront.MouseWheel, AddressOf MainLayoutControl.MouseWheel
        AddHandler pnlMain.MouseWheel, AddressOf MainLayoutControl.MouseWheel
        AddHandler pnlLeft.MouseWheel, AddressOf MainLayoutControl.MouseWheel

        'Set the Layout Array in the PTZ
        Me.ptzIntegrated.aryLsi = Me.m_aryLsi

        'Sets Up Layout
        Me.m_Layout = New MainLayoutControl(Me.m_aryLsi)

        'Sets Up Non User Timer
        Me.m_tmrNonUi = New GeneralTimerNonUi(Me.m_aryLsi)

        ' The PTZ panel, layout, non-UI timer, motion tracker, tree, audio panel, PTZ functions,
        ' door status manager and LocalServerItem.GlobalArrayList are each handed the m_aryLsi
        ' reference at these call sites. Assigning a new list to m_aryLsi later does not change
        ' what they were given.
        Me.ptzIntegrated.DisplayLayout = m_Layout

        'Start Non UI Camera Motion Detection Timer
        CameraMotionDetectionTracker.AryLsi = Me.m_aryLsi

        ' The non-UI timer is started here, before the tree, layout buttons and custom toolbars
        ' are set up.
        Me.m_tmrNonUi.Start()


        'Initialize Tree
        MainTreeControl.InitializeTreeMode(Me.tvNetwork, Me.m_aryLsi, Me.lblTitle)

        'Initializes Layout Buttons
        Me.InitalizeLayoutButtons()

        'Updates Custom Toolbars
        Me.UpdateCustomToolbars()

        'UpdateToggleState
        Me.UpdateStatus()

        ' A width of 0 collapses the tree panel, and the menu check is cleared so that the
        ' left-panel menu item matches what is shown.
        If Me.m_mOptions.StartupArchiveTree = False Then
            Me.pnlTreeView.Width = 0
            mnuLeftPanel.Checked = False
        End If

        'Turn off these options
        Me.mnuExportData.Visible = False 'Controls the Merging of Databases
        ' These items are hidden here whatever login mode was chosen above.
        Me.mnuExportXml.Visible = False
        Me.mnuImportXml.Visible = False
        Me.mnuAddRemove.Visible = False 'Controls the Visibility in menu of add/remove options
        Me.mnuJoystickConfig.Visible = False
        Me.mnuAxixJoystick.Visible = False
        Me.mnuViewJoystick.Visible = False
        Me.cmnuGroupPolicy.Visible = False
        Me.mnuStatusOfServers.Visible = False

        Me.mnuLicense.Visible = False
        ' The camera editor menu item appears only when a debugger is attached to the process.
        Me.mnuCameraEditor.Visible = Debugger.IsAttached
        'Hide the selective Menu based on passed options
        If Me.m_mOptions.HideMenuOnStartup = True Then
            Me.mnuMain.Visible = False
        End If

        Me.MonitorLanesToolStripMenuItem.Visible = Me.m_mOptions.EnableLaneViewer

        Me.FacilityMapSelectorToolStripMenuItem.Visible = False

        Me.RemoteSupportToolStripMenuItem.Visible = False

        Me.LayoutsToolStripMenuItem.Visible = False

        Me.ToolStripSeparator7.Visible = False

        'Start The Timers
        Me.tmrGeneral.Start()


        Me.m_Layout.UpdateCameras(Me.m_aryLsi, Me.pnlFront)


        ' SearchTree points the search panel at tvNetwork, the tree initialized above from the
        ' same server list.
        Me.tcSearchNode.SearchTree = Me.tvNetwork
        ' The search panel is inset 2 pixels from the left and made 2 pixels narrower than the PTZ
        ' panel. For a 200-pixel-wide PTZ panel, it is 198 wide starting at x 2.
        Me.tcSearchNode.Width = Me.ptzIntegrated.Width - 2
        Me.tcSearchNode.Left = 2
        Me.wpcAudio.AryLsi = Me.m_aryLsi
        Me.wpcAudio.Left = 2

        ' Both branches restore the same bounds. Coordinates at or below -32000 fall back to 0,
        ' and sizes under 500 are raised to 500. For example, X -32000, Y 40, width 320 and height
        ' 700 give Left 0, Top 40, Width 500, Height 700. The maximized branch sets these bounds
        ' before maximizing, so they become the restore bounds used when the user un-maximizes.
        If Me.m_mOptions.LastStartMaximized = True Then
            If Me.m_mOptions.LastStartX <= -32000 Then
                Me.Left = 0
            Else
                Me.Left = Me.m_mOptions.LastStartX
            End If
            If Me.m_mOptions.LastStartY <= -32000 Then
                Me.Top = 0
            Else
                Me.Top = Me.m_mOptions.LastStartY
            End If
            If Me.m_mOptions.LastStartWidth < 500 Then
                Me.Width = 500
            Else
                Me.Width = Me.m_mOptions.LastStartWidth
            End If
            If Me.m_mOptions.LastStartHeight < 500 Then
                Me.Height = 500
            Else
                Me.Height = Me.m_mOptions.LastStartHeight
            End If


            Me.WindowState = FormWindowState.Maximized
        Else
            If Me.m_mOptions.LastStartX <= -32000 Then
                Me.Left = 0
            Else
                Me.Left = Me.m_mOptions.LastStartX
            End If
            If Me.m_mOptions.LastStartY <= -32000 Then
                Me.Top = 0
            Else
                Me.Top = Me.m_mOptions.LastStartY
            End If
            If Me.m_mOptions.LastStartWidth < 500 Then
                Me.Width = 500
            Else
                Me.Width = Me.m_mOptions.LastStartWidth
            End If
            If Me.m_mOptions.LastStartHeight < 500 Then
                Me.Height = 500
            Else
                Me.Height = Me.m_mOptions.LastStartHeight
            End If
        End If

        ' The tree-panel options decide which side panels start minimized. Audio is explicitly
        ' maximized otherwise, while PTZ and search keep their designer state when not minimized.
        Me.m_tvOptions = New TreeViewPanelOptions

        If Me.m_tvOptions.IsAudioMin = True Then
            wpcAudio.SetToMin()
        Else
            wpcAudio.SetToMax()
        End If

        If Me.m_tvOptions.IsPtzMin = True Then
            ptzIntegrated.SetToMin()
        End If

        If Me.m_tvOptions.IsSearchMin = True Then
            tcSearchNode.SetToMin()
        End If

        ' Refits the tree after the side panels change state; m_bLoaded is still False at this
        ' point, and the refit runs again at the end of Load.
        Me.ResizeTreeView(Nothing, Nothing)

        'Set Toolbar to Wide
        If Me.m_mOptions.WideLayoutToolbar = False Then
            ' When the saved options say the toolbar is not wide, the widescreen toolbar menu
            ' handler is invoked with no sender.
            Me.mnuToolbarWidescreen_Click(Nothing, Nothing)
        End If

        If Me.m_mOptions.StartPaused = True Then
            MainLayoutControl.SetToPaused(Me.tsbPause)
        End If

        If Me.m_mOptions.AxisJoystickStartup = True Then
            Me.mnuAxixJoystick_Click(Nothing, Nothing)
        End If

        'Configure Any Video Wall Options
        If Me.m_mOptions.SupportVideoWall AndAlso Me.m_aryLsi.Count > 0 Then
            'Start the Videowall widget
            Dim vw As New VideoWallControl
            ' A Form must have TopLevel set to False before it can be added to another control's
            ' Controls collection.
            vw.TopLevel = False
            ' Uses the first server only. The widget is not created when the server list is
            ' empty.
            vw.LSI = m_aryLsi(0)
            vw.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            ' Dock is set after Anchor, and WinForms keeps only one of the two, so Dock applies.
            ' The widget sits along the bottom of pnlMain, and BringToFront places it above the
            ' panel's other children.
            vw.Dock = DockStyle.Bottom
            vw.Show()
            Me.pnlMain.Controls.Add(vw)
            vw.BringToFront()
        End If

        'Set Manager Setting
        FolderTreeViewItem.UseDatabaseMethod = Me.m_mOptions.UseFileDatabaseMethod
        LocalServerItem.GlobalArrayList = Me.m_aryLsi

        'Delete Temp Files
        Me.DeleteTempFiles()
        Me.tmpFileGeneral.Enabled = True

        'Initialize PTZ FUNCTIONS
        LiveWindowPtzFunctions.AryLsi = m_aryLsi

        'Make sure any batch files are run
        Me.ProcessBatchFile()


        '''''''''' Start Other Windows that are opened when we login
        If Me.m_mOptions.LaneViewerStartup = True Then
            ' Windows that open at login are started by calling their menu click handlers with no
            ' sender.
            Me.MonitorLanesToolStripMenuItem_Click(Nothing, Nothing)
        End If

        If Me.m_mOptions.ShowEventViewer = True Then
            Me.mnuEventViewer_Click(Nothing, Nothing)
        End If

        'Toolbars and live windows as they were left at the last exit
        Me.m_mOptions.LoadUserOptions(Me.tscMainToolsStripContainer, Me.m_aryLiveWindows, Me.m_aryLsi)

        m_DoorStatusManager = New DoorStatusManager(Me.m_aryLsi)

        ' m_bLoaded becomes True only after the saved toolbars and live windows are restored and
        ' the door status manager exists.
        Me.m_bLoaded = True

        ' A second refit, now run after the saved toolbars and live windows are back and m_bLoaded
        ' is True.
        Me.ResizeTreeView(Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Silently registers VirtualPushSource.ax with regsvr32 on a 32-bit OS and returns at once on
    ''' a 64-bit one. The path is relative, so it resolves against the process working directory.
    ''' regsvr32 is started without waiting for it to finish. Any exception from starting the
    ''' process is caught and ignored, so a failure to launch does not stop startup.
    ''' </summary>
    Private Sub ProcessBatchFile()

        If VI.Is64BitOS() Then
            'Only run on 32 Bit
            Exit Sub
        End If
        Dim processQuery As New Process
        Try

            processQuery.StartInfo.FileName = "regsvr32"

            processQuery.StartInfo.Arguments = "/s  .\VirtualPushSource.ax"
            processQuery.StartInfo.CreateNoWindow = True

            processQuery.Start()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Sets a fixed background colour. OEM builds get the OEM app name and the OEM logo, falling
    ''' back to the built-in logo when the branding has none, while other builds show the full logo.
    ''' Exceptions while preparing or showing the dialog are caught and ignored. Dispose sits
    ''' outside the Try, so it runs in both cases.
    ''' </summary>
    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim frmAbout As New AboutDialog
        Try
            frmAbout.BackColor = Color.FromArgb(234, 244, 246)
            frmAbout.SetCompanyName(OEMControl.glbOEMControl.CompanyName)
            Dim bIsOEMVersion As Boolean = OEMControl.IsOEM()
            If bIsOEMVersion = True Then
                frmAbout.SetAppName(My.Resources.OEMManagement.MonitorStation())
            End If
            If bIsOEMVersion = True Then
                Dim OEMImage As System.Drawing.Image = OEMControl.glbOEMControl.OEMLogo
                If OEMImage IsNot Nothing Then
                    frmAbout.SetImage(OEMImage, PictureBoxSizeMode.CenterImage, True)
                Else
                    frmAbout.SetImage(My.Resources.Logo, PictureBoxSizeMode.CenterImage, True)
                End If
            Else
                frmAbout.SetImage(ImageManagement.GetImage(ImageManagement.Key.LogoFull))
            End If
            frmAbout.ShowDialog()
        Catch ex As Exception

        End Try
        frmAbout.Dispose()

    End Sub

    ''' <summary>
    ''' Open layout form items are closed only when m_Layout exists, which is not the case after
    ''' Load returned from a cancelled login.
    ''' </summary>
    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        If Me.m_Layout IsNot Nothing Then
            MainLayoutControl.CloseExistingFormItems()
        End If

        Me.Close()
    End Sub

    Private Sub tsbSaveImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim sf As New Windows.Forms.SaveFileDialog
        sf.ShowDialog()
    End Sub

    Private Sub tsbLoadImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim sf As New Windows.Forms.SaveFileDialog
        sf.ShowDialog()
    End Sub

    ''' <summary>
    ''' ExitConfirm is cleared before the restart closes this form, the same setting a cancelled
    ''' login applies before its own Close.
    ''' </summary>
    Private Sub tsbLogout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLogout.Click
        Me.m_mOptions.ExitConfirm = False
        Me.RestartVideoApplication()

    End Sub

    ''' <summary>
    ''' Starts a new copy of this executable with the argument "restart" and then closes the current
    ''' form, so both processes run for a short time. The new process is not waited on.
    ''' </summary>
    Private Sub RestartVideoApplication()
        Dim process As New Process
        process.StartInfo.FileName = Application.ExecutablePath
        process.StartInfo.Arguments = "restart"
        process.StartInfo.CreateNoWindow = True
        process.Start()
        Me.Close()

    End Sub


    ''' <summary>
    ''' A new SetupContainer receives the server list, the user name and password chosen at login,
    ''' the inverse of ShowCustomerInfo and the maintenance-mode flag. Reusing a live window also
    ''' resizes it to the size-and-menu layout before bringing it forward.
    ''' </summary>
    Private Sub SetupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetupToolStripMenuItem.Click
        Me.Cursor = Cursors.WaitCursor

        Dim SetupForm As SetupContainer
        ' The slot is Nothing on first use. A form shown with Show is disposed when the user
        ' closes it, so both of these cases create a fresh window and store it under the same key.
        If Me.m_hWindows(MSTypes.Dialogs.SetupContainer) Is Nothing Then
            'Create New Form
            SetupForm = New SetupContainer(Me.m_aryLsi, Me.m_mOptions.CurrentUserName, Me.m_mOptions.CurrentPassword, Not Me.m_mOptions.ShowCustomerInfo)
            SetupForm.MaintenanceMode = Me.m_mOptions.UseMaintenaceMode
            Me.m_hWindows(MSTypes.Dialogs.SetupContainer) = SetupForm
            SetupForm.Show()
        Else
            'Form Exists
            SetupForm = DirectCast(Me.m_hWindows(MSTypes.Dialogs.SetupContainer), SetupContainer)
            If SetupForm.IsDisposed = True Then
                'Dispose the Form and Create New and Launch
                SetupForm = New SetupContainer(Me.m_aryLsi, Me.m_mOptions.CurrentUserName, Me.m_mOptions.CurrentPassword, Not Me.m_mOptions.ShowCustomerInfo)
                SetupForm.MaintenanceMode = Me.m_mOptions.UseMaintenaceMode
                Me.m_hWindows(MSTypes.Dialogs.SetupContainer) = SetupForm
                SetupForm.Show()
            Else
                'Bring Form to Focus or Resize
                If SetupForm.WindowState = FormWindowState.Minimized Then
                    SetupForm.WindowState = FormWindowState.Normal
                End If
                SetupForm.needResizeForm(VITypes.SetupContainerFormSize.sizeAndMenu)
                SetupForm.setFormSize()
                SetupForm.BringToFront()
            End If
        End If

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Opens the mini cycle-layouts window with the same single-instance pattern. It receives the
    ''' front panel, the layout, the server list and the toolbars-always-on-top option.
    ''' </summary>
    Private Sub mnuCycleLayouts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCycleLayouts.Click
        Me.Cursor = Cursors.WaitCursor

        Dim CycleForm As miniCycleLayout
        If Me.m_hWindows(MSTypes.Dialogs.MiniCycleLayouts) Is Nothing Then
            'Create New Form
            CycleForm = New miniCycleLayout(Me.pnlFront, Me.m_Layout, Me.m_aryLsi, Me.m_mOptions.ToolbarsAlwaysOnTop)
            Me.m_hWindows(MSTypes.Dialogs.MiniCycleLayouts) = CycleForm
            CycleForm.Show()
        Else
            'Form Exists
            CycleForm = DirectCast(Me.m_hWindows(MSTypes.Dialogs.MiniCycleLayouts), miniCycleLayout)
            If CycleForm.IsDisposed = True Then
                'Dispose the Form and Create New and Launch
                CycleForm = New miniCycleLayout(Me.pnlFront, Me.m_Layout, Me.m_aryLsi, Me.m_mOptions.ToolbarsAlwaysOnTop)
                Me.m_hWindows(MSTypes.Dialogs.MiniCycleLayouts) = CycleForm
                CycleForm.Show()
            Else
                'Bring Form to Focus
                If CycleForm.WindowState = FormWindowState.Minimized Then
                    CycleForm.WindowState = FormWindowState.Normal
                End If
                CycleForm.BringToFront()
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens the video player window with the same pattern. Watermark, MJPEG and snapshot caption
    ''' settings are applied when an instance is created; a reused window is not updated here.
    ''' </summary>
    Private Sub mnuPlayer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlayer.Click
        Me.Cursor = Cursors.WaitCursor

        Dim playerForm As VideoPlayer_StreamingControl
        If Me.m_hWindows(MSTypes.Dialogs.IPlayer) Is Nothing Then
            'Create New Form
            playerForm = New VideoPlayer_StreamingControl(Me.m_aryLsi)
            playerForm.SetClipOptions(Me.m_mOptions.EnableWatermark, Me.m_mOptions.UseMJPEG)
            playerForm.ShowSnapshotCameraName = Me.m_mOptions.ShowSnapshotCameraName
            playerForm.ShowSnapshotDate = Me.m_mOptions.ShowSnapshotDate

            Me.m_hWindows(MSTypes.Dialogs.IPlayer) = playerForm
            playerForm.Show()
        Else
            'Form Exists
            playerForm = DirectCast(Me.m_hWindows(MSTypes.Dialogs.IPlayer), VideoPlayer_StreamingControl)
            If playerForm.IsDisposed = True Then
                'Dispose the Form and Create New and Launch
                playerForm = New VideoPlayer_StreamingControl(Me.m_aryLsi)
                playerForm.SetClipOptions(Me.m_mOptions.EnableWatermark, Me.m_mOptions.UseMJPEG)
                playerForm.ShowSnapshotCameraName = Me.m_mOptions.ShowSnapshotCameraName
                playerForm.ShowSnapshotDate = Me.m_mOptions.ShowSnapshotDate
                Me.m_hWindows(MSTypes.Dialogs.IPlayer) = playerForm
                playerForm.Show()
            Else
                'Bring Form to Focus
                If playerForm.WindowState = FormWindowState.Minimized Then
                    playerForm.WindowState = FormWindowState.Normal
                End If
                playerForm.BringToFront()
            End If
        End If

        Me.Cursor = Cursors.Default

    End Sub


    ''' <summary>
    ''' Opens the first server's camera 0. Does nothing when the server list is empty.
    ''' </summary>
    Private Sub mnuLiveWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLiveWindow.Click
        If Me.m_aryLsi.Count = 0 Then Return
        Me.LaunchLiveWindow(Me.m_aryLsi(0), 0, True)
    End Sub

    ''' <summary>
    ''' Before opening, scans the cameras of every server whose Server is not Nothing. If none is
    ''' PTZ, it shows an error, resets the cursor that would otherwise stay as the wait cursor, and
    ''' returns. A new window is shown first and then seeded with the server and camera currently
    ''' selected in the integrated PTZ panel.
    ''' </summary>
    Private Sub mnuMiniPtz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMiniPtz.Click
        Dim hasPTZ As Boolean = False
        Me.Cursor = Cursors.WaitCursor
        Dim PtzForm As miniPtzControl
        For Each lsi As LocalServerItem In Me.m_aryLsi
            If lsi.Server IsNot Nothing Then
                For Each cam As [LIB].Camera In lsi.Server.Cameras
                    If cam.IPCType.IsPTZ = True Then
                        hasPTZ = True
                    End If
                Next
            End If
        Next
        If hasPTZ = False Then
            MessageBox.Show(My.Resources.Resources.PTZ_Error_No_Camera, My.Resources.OEMManagement.MonitorStation, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Cursor = Cursors.Default
            Return
        End If
        If Me.m_hWindows(MSTypes.Dialogs.MiniPtzControl) Is Nothing Then
            'Create New Form
            PtzForm = New miniPtzControl(Me.m_aryLsi, Me.m_mOptions.ToolbarsAlwaysOnTop)
            Me.m_hWindows(MSTypes.Dialogs.MiniPtzControl) = PtzForm
            PtzForm.Show()
            PtzForm.SetInitialState(Me.ptzIntegrated.LSI, Me.ptzIntegrated.CameraID)
        Else
            'Form Exists
            PtzForm = DirectCast(Me.m_hWindows(MSTypes.Dialogs.MiniPtzControl), miniPtzControl)
            If PtzForm.IsDisposed = True Then
                'Dispose the Form and Create New and Launch
                PtzForm = New miniPtzControl(Me.m_aryLsi, Me.m_mOptions.ToolbarsAlwaysOnTop)
                Me.m_hWindows(MSTypes.Dialogs.MiniPtzControl) = PtzForm
                PtzForm.Show()
                PtzForm.SetInitialState(Me.ptzIntegrated.LSI, Me.ptzIntegrated.CameraID)
            Else
                'Bring Form to Focus
                If PtzForm.WindowState = FormWindowState.Minimized Then
                    PtzForm.WindowState = FormWindowState.Normal
                End If
                PtzForm.BringToFront()
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens the layout view window with the same single-instance pattern; it takes no arguments,
    ''' and Load hides its menu item.
    ''' </summary>
    Private Sub LayoutsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LayoutsToolStripMenuItem.Click
        Me.Cursor = Cursors.WaitCursor

        Dim LayoutForm As LayoutView
        If Me.m_hWindows(MSTypes.Dialogs.LayoutView) Is Nothing Then
            'Create New Form
            LayoutForm = New LayoutView
            Me.m_hWindows(MSTypes.Dialogs.LayoutView) = LayoutForm
            LayoutForm.Show()
        Else
            'Form Exists
            LayoutForm = DirectCast(Me.m_hWindows(MSTypes.Dialogs.LayoutView), LayoutView)
            If LayoutForm.IsDisposed = True Then
                'Dispose the Form and Create New and Launch
                LayoutForm = New LayoutView
                Me.m_hWindows(MSTypes.Dialogs.LayoutView) = LayoutForm
                LayoutForm.Show()
            Else
                'Bring Form to Focus
                If LayoutForm.WindowState = FormWindowState.Minimized Then
                    LayoutForm.WindowState = FormWindowState.Normal
                End If
                LayoutForm.BringToFront()
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens the event display window with the same single-instance pattern, with no arguments.
    ''' </summary>
    Private Sub mnuEventLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEventLog.Click
        Me.Cursor = Cursors.WaitCursor

        Dim EventsForm As EventDisplay
        If Me.m_hWindows(MSTypes.Dialogs.EventDisplay) Is Nothing Then
            'Create New Form
            EventsForm = New EventDisplay
            Me.m_hWindows(MSTypes.Dialogs.EventDisplay) = EventsForm
            EventsForm.Show()
        Else
            'Form Exists
            EventsForm = DirectCast(Me.m_hWindows(MSTypes.Dialogs.EventDisplay), EventDisplay)
            If EventsForm.IsDisposed = True Then
                'Dispose the Form and Create New and Launch
                EventsForm = New EventDisplay
                Me.m_hWindows(MSTypes.Dialogs.EventDisplay) = EventsForm
                EventsForm.Show()
            Else
                'Bring Form to Focus
                If EventsForm.WindowState = FormWindowState.Minimized Then
                    EventsForm.WindowState = FormWindowState.Normal
                End If
                EventsForm.BringToFront()
            End If
        End If

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens the system log viewer with the same single-instance pattern, built from the form's
    ''' server list.
    ''' </summary>
    Private Sub mnuSystemLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSystemLog.Click
        Me.Cursor = Cursors.WaitCursor

        Dim SystemLogForm As SystemLogViewer
        If Me.m_hWindows(MSTypes.Dialogs.SystemLog) Is Nothing Then
            'Create New Form
            SystemLogForm = New SystemLogViewer(Me.m_aryLsi)
            Me.m_hWindows(MSTypes.Dialogs.SystemLog) = SystemLogForm
            SystemLogForm.Show()
        Else
            'Form Exists
            SystemLogForm = DirectCast(Me.m_hWindows(MSTypes.Dialogs.SystemLog), SystemLogViewer)
            If SystemLogForm.IsDisposed = True Then
                'Dispose the Form and Create New and Launch
                SystemLogForm = New SystemLogViewer(Me.m_aryLsi)
                Me.m_hWindows(MSTypes.Dialogs.SystemLog) = SystemLogForm
                SystemLogForm.Show()
            Else
                'Bring Form to Focus
                If SystemLogForm.WindowState = FormWindowState.Minimized Then
                    SystemLogForm.WindowState = FormWindowState.Normal
                End If
                SystemLogForm.BringToFront()
            End If
        End If
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Opens the options window with the same single-instance pattern. It is passed the m_mOptions
    ''' instance this form uses throughout, together with the server list.
    ''' </summary>
    Private Sub mnuOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOptions.Click
        Me.Cursor = Cursors.WaitCursor

        Dim OptionsForm As MonitorOptions
        If Me.m_hWindows(MSTypes.Dialogs.MonitorOptions) Is Nothing Then
            'Create New Form
            OptionsForm = New MonitorOptions(Me.m_mOptions, Me.m_aryLsi)
            Me.m_hWindows(MSTypes.Dialogs.MonitorOptions) = OptionsForm
            OptionsForm.Show()
        Else
            'Form Exists
            OptionsForm = DirectCast(Me.m_hWindows(MSTypes.Dialogs.MonitorOptions), MonitorOptions)
            If OptionsForm.IsDisposed = True Then
                'Dispose the Form and Create New and Launch
                OptionsForm = New MonitorOptions(Me.m_mOptions, Me.m_aryLsi)
                Me.m_hWindows(MSTypes.Dialogs.MonitorOptions) = OptionsForm
                OptionsForm.Show()
            Else
                'Bring Form to Focus
                If OptionsForm.WindowState = FormWindowState.Minimized Then
                    OptionsForm.WindowState = FormWindowState.Normal
                End If
                OptionsForm.BringToFront()
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub

#End Region


End Class
