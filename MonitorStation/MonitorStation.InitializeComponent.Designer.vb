Partial Class MonitorStation
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MonitorStation))
        Me.tscMainToolsStripContainer = New System.Windows.Forms.ToolStripContainer()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.pnlFront = New System.Windows.Forms.Panel()
        Me.ssServers = New System.Windows.Forms.StatusStrip()
        Me.tsslblServerStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.pnlTreeView = New System.Windows.Forms.Panel()
        Me.tcSearchNode = New SearchNode()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.picLayout = New System.Windows.Forms.PictureBox()
        Me.picFM = New System.Windows.Forms.PictureBox()
        Me.picEnterprise = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.pnlMove = New System.Windows.Forms.Panel()
        Me.wpcAudio = New Elvivex.UI.WavePlayerControl()
        Me.tvNetwork = New System.Windows.Forms.TreeView()
        Me.pnlLeft = New System.Windows.Forms.Panel()
        Me.ptzIntegrated = New PTZControl()
        Me.mnuMain = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExportXml = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImportXml = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMediaFixer = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLayoutMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLeftPanel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFullScreen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCameraLayouts = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu1CameraLayout = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu4CameraLayout = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu8CameraLayout = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu9CameraLayout = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu10CameraLayout = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu13CameraLayout = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu13CameraLayout2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu16CameraLayout = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu19CameraLayout = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu25CameraLayout = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu32CameraLayout = New System.Windows.Forms.ToolStripMenuItem()
        Me.LayoutsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.MiniToolbarsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCycleLayouts = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMiniPtz = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEventViewer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuServerStatus = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolbars = New System.Windows.Forms.ToolStripMenuItem()
        Me.FilePrintOptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolbarLayouts = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolbarsLogin = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolbarWidescreen = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssCustomSeperator = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCustom = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewJoystick = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEventLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSystemLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAccessView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlarmWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAxixJoystick = New System.Windows.Forms.ToolStripMenuItem()
        Me.FacilityMapSelectorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGuardTour = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRunGuardTour = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGuardTourReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.MonitorLanesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLiveAudio = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLiveWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPlayer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuObjectSearch = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPtz = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFind = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStatusOfServers = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSynchronizedPlayer = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAdmin = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAddRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCameraEditor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLicensePlate = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuServersStatus = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuJoystickConfig = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExportData = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLoadBalancing = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLicense = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUsers = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuGroupPolicy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLicenseAgreement = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuIpAddr = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOnline = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoteSupportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTestOnly = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsUserInformation = New System.Windows.Forms.ToolStrip()
        Me.tsbLogout = New System.Windows.Forms.ToolStripButton()
        Me.tsTxtCurrentUser = New System.Windows.Forms.ToolStripTextBox()
        Me.tsLayouts = New System.Windows.Forms.ToolStrip()
        Me.tsVideoPlayer = New System.Windows.Forms.ToolStripButton()
        Me.tsSynchPlayer = New System.Windows.Forms.ToolStripButton()
        Me.tsbPause = New System.Windows.Forms.ToolStripButton()
        Me.tsbLayout1 = New System.Windows.Forms.ToolStripButton()
        Me.tsbLayout4 = New System.Windows.Forms.ToolStripButton()
        Me.tsbLayout8 = New System.Windows.Forms.ToolStripButton()
        Me.tsbLayout9 = New System.Windows.Forms.ToolStripButton()
        Me.tsbLayout10 = New System.Windows.Forms.ToolStripButton()
        Me.tsbLayout13 = New System.Windows.Forms.ToolStripButton()
        Me.tsbLayout13_2 = New System.Windows.Forms.ToolStripButton()
        Me.tsbLayout16 = New System.Windows.Forms.ToolStripButton()
        Me.tsbLayout19 = New System.Windows.Forms.ToolStripButton()
        Me.tsbLayout25 = New System.Windows.Forms.ToolStripButton()
        Me.tsbLayout32 = New System.Windows.Forms.ToolStripButton()
        Me.tssWidescreen = New System.Windows.Forms.ToolStrip()
        Me.tsbLayoutWide18 = New System.Windows.Forms.ToolStripButton()
        Me.tsbLayoutWide24 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCustomToolbars = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuServers = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuServers_AddRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAddGroup = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuServer = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuServerLiveWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuServerView = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuConnect = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRestart = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStatus = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuServerSystemLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.PropertiesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuGroups = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuDeleteGroup = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGroupProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.ttMonitor = New System.Windows.Forms.ToolTip(Me.components)
        Me.tmrGeneral = New System.Windows.Forms.Timer(Me.components)
        Me.tmpFileGeneral = New System.Windows.Forms.Timer(Me.components)
        Me.cmnuCameras = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuCameraLiveWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuViewCamera = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSendToGroup = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSendCamera = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVideoWall = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCameraProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuFile = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVideoFixer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmrMotion = New System.Windows.Forms.Timer(Me.components)
        Me.cmnuFM = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuViewFM = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFMViewCameras = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFMProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuLayout = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuLayoutLiveWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSendLayoutToUser = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLayoutView = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuLayoutProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.tscMainToolsStripContainer.ContentPanel.SuspendLayout()
        Me.tscMainToolsStripContainer.TopToolStripPanel.SuspendLayout()
        Me.tscMainToolsStripContainer.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.ssServers.SuspendLayout()
        Me.pnlTreeView.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.picLayout, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picEnterprise, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuMain.SuspendLayout()
        Me.tsUserInformation.SuspendLayout()
        Me.tsLayouts.SuspendLayout()
        Me.tssWidescreen.SuspendLayout()
        Me.cmnuServers.SuspendLayout()
        Me.cmnuServer.SuspendLayout()
        Me.cmnuGroups.SuspendLayout()
        Me.cmnuCameras.SuspendLayout()
        Me.cmnuFile.SuspendLayout()
        Me.cmnuFM.SuspendLayout()
        Me.cmnuLayout.SuspendLayout()
        Me.SuspendLayout()
        '
        'tscMainToolsStripContainer
        '
        '
        'tscMainToolsStripContainer.BottomToolStripPanel
        '
        Me.tscMainToolsStripContainer.BottomToolStripPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        '
        'tscMainToolsStripContainer.ContentPanel
        '
        Me.tscMainToolsStripContainer.ContentPanel.Controls.Add(Me.pnlMain)
        resources.ApplyResources(Me.tscMainToolsStripContainer.ContentPanel, "tscMainToolsStripContainer.ContentPanel")
        resources.ApplyResources(Me.tscMainToolsStripContainer, "tscMainToolsStripContainer")
        '
        'tscMainToolsStripContainer.LeftToolStripPanel
        '
        Me.tscMainToolsStripContainer.LeftToolStripPanel.AccessibleRole = System.Windows.Forms.AccessibleRole.Grip
        Me.tscMainToolsStripContainer.LeftToolStripPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.tscMainToolsStripContainer.Name = "tscMainToolsStripContainer"
        '
        'tscMainToolsStripContainer.RightToolStripPanel
        '
        Me.tscMainToolsStripContainer.RightToolStripPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        '
        'tscMainToolsStripContainer.TopToolStripPanel
        '
        Me.tscMainToolsStripContainer.TopToolStripPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.tscMainToolsStripContainer.TopToolStripPanel.Controls.Add(Me.mnuMain)
        Me.tscMainToolsStripContainer.TopToolStripPanel.Controls.Add(Me.tsUserInformation)
        Me.tscMainToolsStripContainer.TopToolStripPanel.Controls.Add(Me.tsLayouts)
        Me.tscMainToolsStripContainer.TopToolStripPanel.Controls.Add(Me.tssWidescreen)
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.pnlFront)
        Me.pnlMain.Controls.Add(Me.ssServers)
        Me.pnlMain.Controls.Add(Me.pnlTreeView)
        resources.ApplyResources(Me.pnlMain, "pnlMain")
        Me.pnlMain.Name = "pnlMain"
        '
        'pnlFront
        '
        Me.pnlFront.AllowDrop = True
        Me.pnlFront.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        resources.ApplyResources(Me.pnlFront, "pnlFront")
        Me.pnlFront.Name = "pnlFront"
        Me.pnlFront.Tag = "Front"
        '
        'ssServers
        '
        Me.ssServers.AllowMerge = False
        Me.ssServers.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(214, Byte), Integer))
        resources.ApplyResources(Me.ssServers, "ssServers")
        Me.ssServers.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsslblServerStatus})
        Me.ssServers.Name = "ssServers"
        '
        'tsslblServerStatus
        '
        Me.tsslblServerStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.tsslblServerStatus.Name = "tsslblServerStatus"
        resources.ApplyResources(Me.tsslblServerStatus, "tsslblServerStatus")
        '
        'pnlTreeView
        '
        Me.pnlTreeView.AllowDrop = True
        Me.pnlTreeView.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.pnlTreeView.Controls.Add(Me.tcSearchNode)
        Me.pnlTreeView.Controls.Add(Me.Panel1)
        Me.pnlTreeView.Controls.Add(Me.pnlMove)
        Me.pnlTreeView.Controls.Add(Me.wpcAudio)
        Me.pnlTreeView.Controls.Add(Me.tvNetwork)
        Me.pnlTreeView.Controls.Add(Me.pnlLeft)
        Me.pnlTreeView.Controls.Add(Me.ptzIntegrated)
        resources.ApplyResources(Me.pnlTreeView, "pnlTreeView")
        Me.pnlTreeView.Name = "pnlTreeView"
        '
        'tcSearchNode
        '
        Me.tcSearchNode.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(242, Byte), Integer))
        resources.ApplyResources(Me.tcSearchNode, "tcSearchNode")
        Me.tcSearchNode.Name = "tcSearchNode"
        Me.tcSearchNode.SearchTree = Nothing
        Me.tcSearchNode.Tag = "SearchCameraCollapsible"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.picLayout)
        Me.Panel1.Controls.Add(Me.picFM)
        Me.Panel1.Controls.Add(Me.picEnterprise)
        Me.Panel1.Controls.Add(Me.lblTitle)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.Panel1.Name = "Panel1"
        '
        'picLayout
        '
        resources.ApplyResources(Me.picLayout, "picLayout")
        Me.picLayout.Name = "picLayout"
        Me.picLayout.TabStop = False
        Me.ttMonitor.SetToolTip(Me.picLayout, resources.GetString("picLayout.ToolTip"))
        '
        'picFM
        '
        resources.ApplyResources(Me.picFM, "picFM")
        Me.picFM.Name = "picFM"
        Me.picFM.TabStop = False
        Me.ttMonitor.SetToolTip(Me.picFM, resources.GetString("picFM.ToolTip"))
        '
        'picEnterprise
        '
        resources.ApplyResources(Me.picEnterprise, "picEnterprise")
        Me.picEnterprise.Name = "picEnterprise"
        Me.picEnterprise.TabStop = False
        Me.ttMonitor.SetToolTip(Me.picEnterprise, resources.GetString("picEnterprise.ToolTip"))
        '
        'lblTitle
        '
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblTitle.Name = "lblTitle"
        '
        'pnlMove
        '
        Me.pnlMove.BackColor = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(148, Byte), Integer), CType(CType(160, Byte), Integer))
        resources.ApplyResources(Me.pnlMove, "pnlMove")
        Me.pnlMove.Name = "pnlMove"
        '
        'wpcAudio
        '
        Me.wpcAudio.AryLsi = Nothing
        Me.wpcAudio.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        resources.ApplyResources(Me.wpcAudio, "wpcAudio")
        Me.wpcAudio.CameraID = 0
        Me.wpcAudio.CameraIPAdress = Nothing
        Me.wpcAudio.LSI = Nothing
        Me.wpcAudio.Name = "wpcAudio"
        '
        'tvNetwork
        '
        Me.tvNetwork.AllowDrop = True
        Me.tvNetwork.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvNetwork.ForeColor = System.Drawing.Color.Black
        Me.tvNetwork.LineColor = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(148, Byte), Integer), CType(CType(160, Byte), Integer))
        resources.ApplyResources(Me.tvNetwork, "tvNetwork")
        Me.tvNetwork.Name = "tvNetwork"
        Me.tvNetwork.ShowLines = False
        '
        'pnlLeft
        '
        Me.pnlLeft.BackColor = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(148, Byte), Integer), CType(CType(160, Byte), Integer))
        resources.ApplyResources(Me.pnlLeft, "pnlLeft")
        Me.pnlLeft.Name = "pnlLeft"
        '
        'ptzIntegrated
        '
        Me.ptzIntegrated.aryLsi = Nothing
        Me.ptzIntegrated.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ptzIntegrated.CameraID = 0
        Me.ptzIntegrated.DisplayLayout = Nothing
        resources.ApplyResources(Me.ptzIntegrated, "ptzIntegrated")
        Me.ptzIntegrated.LSI = Nothing
        Me.ptzIntegrated.Name = "ptzIntegrated"
        '
        'mnuMain
        '
        Me.mnuMain.AllowMerge = False
        Me.mnuMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        resources.ApplyResources(Me.mnuMain, "mnuMain")
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.mnuLayoutMenu, Me.mnuTools, Me.mnuAdmin, Me.mnuHelp})
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Tag = "Menu"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExportXml, Me.mnuImportXml, Me.mnuMediaFixer, Me.ToolStripSeparator1, Me.mnuExit})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        resources.ApplyResources(Me.FileToolStripMenuItem, "FileToolStripMenuItem")
        '
        'mnuExportXml
        '
        Me.mnuExportXml.Name = "mnuExportXml"
        resources.ApplyResources(Me.mnuExportXml, "mnuExportXml")
        '
        'mnuImportXml
        '
        Me.mnuImportXml.Name = "mnuImportXml"
        resources.ApplyResources(Me.mnuImportXml, "mnuImportXml")
        '
        'mnuMediaFixer
        '
        Me.mnuMediaFixer.Name = "mnuMediaFixer"
        resources.ApplyResources(Me.mnuMediaFixer, "mnuMediaFixer")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        resources.ApplyResources(Me.mnuExit, "mnuExit")
        '
        'mnuLayoutMenu
        '
        Me.mnuLayoutMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLeftPanel, Me.mnuFullScreen, Me.mnuCameraLayouts, Me.LayoutsToolStripMenuItem, Me.ToolStripSeparator8, Me.MiniToolbarsToolStripMenuItem, Me.StatusToolStripMenuItem, Me.mnuToolbars, Me.tssCustomSeperator, Me.mnuCustom, Me.mnuViewJoystick})
        Me.mnuLayoutMenu.Name = "mnuLayoutMenu"
        resources.ApplyResources(Me.mnuLayoutMenu, "mnuLayoutMenu")
        '
        'mnuLeftPanel
        '
        Me.mnuLeftPanel.Checked = True
        Me.mnuLeftPanel.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuLeftPanel.Name = "mnuLeftPanel"
        resources.ApplyResources(Me.mnuLeftPanel, "mnuLeftPanel")
        '
        'mnuFullScreen
        '
        Me.mnuFullScreen.Name = "mnuFullScreen"
        resources.ApplyResources(Me.mnuFullScreen, "mnuFullScreen")
        '
        'mnuCameraLayouts
        '
        Me.mnuCameraLayouts.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu1CameraLayout, Me.mnu4CameraLayout, Me.mnu8CameraLayout, Me.mnu9CameraLayout, Me.mnu10CameraLayout, Me.mnu13CameraLayout, Me.mnu13CameraLayout2, Me.mnu16CameraLayout, Me.mnu19CameraLayout, Me.mnu25CameraLayout, Me.mnu32CameraLayout})
        Me.mnuCameraLayouts.Name = "mnuCameraLayouts"
        resources.ApplyResources(Me.mnuCameraLayouts, "mnuCameraLayouts")
        '
        'mnu1CameraLayout
        '
        Me.mnu1CameraLayout.Name = "mnu1CameraLayout"
        resources.ApplyResources(Me.mnu1CameraLayout, "mnu1CameraLayout")
        '
        'mnu4CameraLayout
        '
        Me.mnu4CameraLayout.Name = "mnu4CameraLayout"
        resources.ApplyResources(Me.mnu4CameraLayout, "mnu4CameraLayout")
        '
        'mnu8CameraLayout
        '
        Me.mnu8CameraLayout.Name = "mnu8CameraLayout"
        resources.ApplyResources(Me.mnu8CameraLayout, "mnu8CameraLayout")
        '
        'mnu9CameraLayout
        '
        Me.mnu9CameraLayout.Name = "mnu9CameraLayout"
        resources.ApplyResources(Me.mnu9CameraLayout, "mnu9CameraLayout")
        '
        'mnu10CameraLayout
        '
        Me.mnu10CameraLayout.Name = "mnu10CameraLayout"
        resources.ApplyResources(Me.mnu10CameraLayout, "mnu10CameraLayout")
        '
        'mnu13CameraLayout
        '
        Me.mnu13CameraLayout.Name = "mnu13CameraLayout"
        resources.ApplyResources(Me.mnu13CameraLayout, "mnu13CameraLayout")
        '
        'mnu13CameraLayout2
        '
        Me.mnu13CameraLayout2.Name = "mnu13CameraLayout2"
        resources.ApplyResources(Me.mnu13CameraLayout2, "mnu13CameraLayout2")
        '
        'mnu16CameraLayout
        '
        Me.mnu16CameraLayout.Name = "mnu16CameraLayout"
        resources.ApplyResources(Me.mnu16CameraLayout, "mnu16CameraLayout")
        '
        'mnu19CameraLayout
        '
        Me.mnu19CameraLayout.Name = "mnu19CameraLayout"
        resources.ApplyResources(Me.mnu19CameraLayout, "mnu19CameraLayout")
        '
        'mnu25CameraLayout
        '
        Me.mnu25CameraLayout.Name = "mnu25CameraLayout"
        resources.ApplyResources(Me.mnu25CameraLayout, "mnu25CameraLayout")
        '
        'mnu32CameraLayout
        '
        Me.mnu32CameraLayout.Name = "mnu32CameraLayout"
        resources.ApplyResources(Me.mnu32CameraLayout, "mnu32CameraLayout")
        '
        'LayoutsToolStripMenuItem
        '
        Me.LayoutsToolStripMenuItem.Name = "LayoutsToolStripMenuItem"
        resources.ApplyResources(Me.LayoutsToolStripMenuItem, "LayoutsToolStripMenuItem")
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        resources.ApplyResources(Me.ToolStripSeparator8, "ToolStripSeparator8")
        '
        'MiniToolbarsToolStripMenuItem
        '
        Me.MiniToolbarsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCycleLayouts, Me.mnuMiniPtz})
        Me.MiniToolbarsToolStripMenuItem.Name = "MiniToolbarsToolStripMenuItem"
        resources.ApplyResources(Me.MiniToolbarsToolStripMenuItem, "MiniToolbarsToolStripMenuItem")
        '
        'mnuCycleLayouts
        '
        Me.mnuCycleLayouts.Name = "mnuCycleLayouts"
        resources.ApplyResources(Me.mnuCycleLayouts, "mnuCycleLayouts")
        '
        'mnuMiniPtz
        '
        Me.mnuMiniPtz.Name = "mnuMiniPtz"
        resources.ApplyResources(Me.mnuMiniPtz, "mnuMiniPtz")
        '
        'StatusToolStripMenuItem
        '
        Me.StatusToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEventViewer, Me.mnuServerStatus})
        Me.StatusToolStripMenuItem.Name = "StatusToolStripMenuItem"
        resources.ApplyResources(Me.StatusToolStripMenuItem, "StatusToolStripMenuItem")
        '
        'mnuEventViewer
        '
        Me.mnuEventViewer.Name = "mnuEventViewer"
        resources.ApplyResources(Me.mnuEventViewer, "mnuEventViewer")
        '
        'mnuServerStatus
        '
        Me.mnuServerStatus.Checked = True
        Me.mnuServerStatus.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuServerStatus.Name = "mnuServerStatus"
        resources.ApplyResources(Me.mnuServerStatus, "mnuServerStatus")
        '
        'mnuToolbars
        '
        Me.mnuToolbars.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FilePrintOptionsToolStripMenuItem, Me.mnuToolbarLayouts, Me.mnuToolbarsLogin, Me.mnuToolbarWidescreen, Me.mnuCustomToolbars})
        Me.mnuToolbars.Name = "mnuToolbars"
        resources.ApplyResources(Me.mnuToolbars, "mnuToolbars")
        '
        'FilePrintOptionsToolStripMenuItem
        '
        Me.FilePrintOptionsToolStripMenuItem.Checked = True
        Me.FilePrintOptionsToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.FilePrintOptionsToolStripMenuItem.Name = "FilePrintOptionsToolStripMenuItem"
        resources.ApplyResources(Me.FilePrintOptionsToolStripMenuItem, "FilePrintOptionsToolStripMenuItem")
        '
        'mnuToolbarLayouts
        '
        Me.mnuToolbarLayouts.Checked = True
        Me.mnuToolbarLayouts.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuToolbarLayouts.Name = "mnuToolbarLayouts"
        resources.ApplyResources(Me.mnuToolbarLayouts, "mnuToolbarLayouts")
        '
        'mnuToolbarsLogin
        '
        Me.mnuToolbarsLogin.Checked = True
        Me.mnuToolbarsLogin.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuToolbarsLogin.Name = "mnuToolbarsLogin"
        resources.ApplyResources(Me.mnuToolbarsLogin, "mnuToolbarsLogin")
        '
        'mnuToolbarWidescreen
        '
        Me.mnuToolbarWidescreen.Checked = True
        Me.mnuToolbarWidescreen.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuToolbarWidescreen.Name = "mnuToolbarWidescreen"
        resources.ApplyResources(Me.mnuToolbarWidescreen, "mnuToolbarWidescreen")
        '
        'tssCustomSeperator
        '
        Me.tssCustomSeperator.Name = "tssCustomSeperator"
        resources.ApplyResources(Me.tssCustomSeperator, "tssCustomSeperator")
        '
        'mnuCustom
        '
        Me.mnuCustom.Name = "mnuCustom"
        resources.ApplyResources(Me.mnuCustom, "mnuCustom")
        '
        'mnuViewJoystick
        '
        Me.mnuViewJoystick.Name = "mnuViewJoystick"
        resources.ApplyResources(Me.mnuViewJoystick, "mnuViewJoystick")
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEventLog, Me.mnuSystemLog, Me.ToolStripSeparator3, Me.mnuAccessView, Me.mnuAlarmWindow, Me.mnuAxixJoystick, Me.FacilityMapSelectorToolStripMenuItem, Me.mnuGuardTour, Me.MonitorLanesToolStripMenuItem, Me.mnuLiveAudio, Me.mnuLiveWindow, Me.mnuPlayer, Me.mnuObjectSearch, Me.mnuPtz, Me.mnuFind, Me.mnuStatusOfServers, Me.mnuSynchronizedPlayer, Me.ToolStripSeparator2, Me.mnuOptions})
        Me.mnuTools.Name = "mnuTools"
        resources.ApplyResources(Me.mnuTools, "mnuTools")
        '
        'mnuEventLog
        '
        Me.mnuEventLog.Name = "mnuEventLog"
        resources.ApplyResources(Me.mnuEventLog, "mnuEventLog")
        '
        'mnuSystemLog
        '
        Me.mnuSystemLog.Name = "mnuSystemLog"
        resources.ApplyResources(Me.mnuSystemLog, "mnuSystemLog")
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'mnuAccessView
        '
        Me.mnuAccessView.Name = "mnuAccessView"
        resources.ApplyResources(Me.mnuAccessView, "mnuAccessView")
        '
        'mnuAlarmWindow
        '
        Me.mnuAlarmWindow.Name = "mnuAlarmWindow"
        resources.ApplyResources(Me.mnuAlarmWindow, "mnuAlarmWindow")
        '
        'mnuAxixJoystick
        '
        Me.mnuAxixJoystick.Name = "mnuAxixJoystick"
        resources.ApplyResources(Me.mnuAxixJoystick, "mnuAxixJoystick")
        '
        'FacilityMapSelectorToolStripMenuItem
        '
        Me.FacilityMapSelectorToolStripMenuItem.Name = "FacilityMapSelectorToolStripMenuItem"
        resources.ApplyResources(Me.FacilityMapSelectorToolStripMenuItem, "FacilityMapSelectorToolStripMenuItem")
        '
        'mnuGuardTour
        '
        Me.mnuGuardTour.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRunGuardTour, Me.mnuGuardTourReport})
        Me.mnuGuardTour.Name = "mnuGuardTour"
        resources.ApplyResources(Me.mnuGuardTour, "mnuGuardTour")
        '
        'mnuRunGuardTour
        '
        Me.mnuRunGuardTour.Name = "mnuRunGuardTour"
        resources.ApplyResources(Me.mnuRunGuardTour, "mnuRunGuardTour")
        '
        'mnuGuardTourReport
        '
        Me.mnuGuardTourReport.Name = "mnuGuardTourReport"
        resources.ApplyResources(Me.mnuGuardTourReport, "mnuGuardTourReport")
        '
        'MonitorLanesToolStripMenuItem
        '
        Me.MonitorLanesToolStripMenuItem.Name = "MonitorLanesToolStripMenuItem"
        resources.ApplyResources(Me.MonitorLanesToolStripMenuItem, "MonitorLanesToolStripMenuItem")
        '
        'mnuLiveAudio
        '
        Me.mnuLiveAudio.Name = "mnuLiveAudio"
        resources.ApplyResources(Me.mnuLiveAudio, "mnuLiveAudio")
        '
        'mnuLiveWindow
        '
        Me.mnuLiveWindow.Name = "mnuLiveWindow"
        resources.ApplyResources(Me.mnuLiveWindow, "mnuLiveWindow")
        '
        'mnuPlayer
        '
        Me.mnuPlayer.Name = "mnuPlayer"
        resources.ApplyResources(Me.mnuPlayer, "mnuPlayer")
        '
        'mnuObjectSearch
        '
        Me.mnuObjectSearch.Name = "mnuObjectSearch"
        resources.ApplyResources(Me.mnuObjectSearch, "mnuObjectSearch")
        '
        'mnuPtz
        '
        Me.mnuPtz.Name = "mnuPtz"
        resources.ApplyResources(Me.mnuPtz, "mnuPtz")
        '
        'mnuFind
        '
        Me.mnuFind.Name = "mnuFind"
        resources.ApplyResources(Me.mnuFind, "mnuFind")
        '
        'mnuStatusOfServers
        '
        Me.mnuStatusOfServers.Name = "mnuStatusOfServers"
        resources.ApplyResources(Me.mnuStatusOfServers, "mnuStatusOfServers")
        '
        'mnuSynchronizedPlayer
        '
        Me.mnuSynchronizedPlayer.Name = "mnuSynchronizedPlayer"
        resources.ApplyResources(Me.mnuSynchronizedPlayer, "mnuSynchronizedPlayer")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'mnuOptions
        '
        Me.mnuOptions.Name = "mnuOptions"
        resources.ApplyResources(Me.mnuOptions, "mnuOptions")
        '
        'mnuAdmin
        '
        Me.mnuAdmin.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SetupToolStripMenuItem, Me.ToolStripSeparator13, Me.mnuAddRemove, Me.mnuCameraEditor, Me.mnuLicensePlate, Me.ToolStripSeparator7, Me.mnuServersStatus, Me.mnuJoystickConfig, Me.mnuExportData, Me.mnuLoadBalancing, Me.mnuLicense, Me.mnuUsers, Me.cmnuGroupPolicy})
        Me.mnuAdmin.Name = "mnuAdmin"
        resources.ApplyResources(Me.mnuAdmin, "mnuAdmin")
        '
        'SetupToolStripMenuItem
        '
        Me.SetupToolStripMenuItem.Name = "SetupToolStripMenuItem"
        resources.ApplyResources(Me.SetupToolStripMenuItem, "SetupToolStripMenuItem")
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        resources.ApplyResources(Me.ToolStripSeparator13, "ToolStripSeparator13")
        '
        'mnuAddRemove
        '
        Me.mnuAddRemove.Name = "mnuAddRemove"
        resources.ApplyResources(Me.mnuAddRemove, "mnuAddRemove")
        '
        'mnuCameraEditor
        '
        Me.mnuCameraEditor.Name = "mnuCameraEditor"
        resources.ApplyResources(Me.mnuCameraEditor, "mnuCameraEditor")
        '
        'mnuLicensePlate
        '
        Me.mnuLicensePlate.Name = "mnuLicensePlate"
        resources.ApplyResources(Me.mnuLicensePlate, "mnuLicensePlate")
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        '
        'mnuServersStatus
        '
        Me.mnuServersStatus.Name = "mnuServersStatus"
        resources.ApplyResources(Me.mnuServersStatus, "mnuServersStatus")
        '
        'mnuJoystickConfig
        '
        Me.mnuJoystickConfig.Name = "mnuJoystickConfig"
        resources.ApplyResources(Me.mnuJoystickConfig, "mnuJoystickConfig")
        '
        'mnuExportData
        '
        Me.mnuExportData.Name = "mnuExportData"
        resources.ApplyResources(Me.mnuExportData, "mnuExportData")
        '
        'mnuLoadBalancing
        '
        Me.mnuLoadBalancing.Name = "mnuLoadBalancing"
        resources.ApplyResources(Me.mnuLoadBalancing, "mnuLoadBalancing")
        '
        'mnuLicense
        '
        Me.mnuLicense.Name = "mnuLicense"
        resources.ApplyResources(Me.mnuLicense, "mnuLicense")
        '
        'mnuUsers
        '
        Me.mnuUsers.Name = "mnuUsers"
        resources.ApplyResources(Me.mnuUsers, "mnuUsers")
        '
        'cmnuGroupPolicy
        '
        Me.cmnuGroupPolicy.Name = "cmnuGroupPolicy"
        resources.ApplyResources(Me.cmnuGroupPolicy, "cmnuGroupPolicy")
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLicenseAgreement, Me.mnuIpAddr, Me.mnuOnline, Me.RemoteSupportToolStripMenuItem, Me.ToolStripSeparator4, Me.mnuAbout, Me.mnuTestOnly})
        Me.mnuHelp.Name = "mnuHelp"
        resources.ApplyResources(Me.mnuHelp, "mnuHelp")
        '
        'mnuLicenseAgreement
        '
        Me.mnuLicenseAgreement.Name = "mnuLicenseAgreement"
        resources.ApplyResources(Me.mnuLicenseAgreement, "mnuLicenseAgreement")
        '
        'mnuIpAddr
        '
        Me.mnuIpAddr.Name = "mnuIpAddr"
        resources.ApplyResources(Me.mnuIpAddr, "mnuIpAddr")
        '
        'mnuOnline
        '
        Me.mnuOnline.Name = "mnuOnline"
        resources.ApplyResources(Me.mnuOnline, "mnuOnline")
        '
        'RemoteSupportToolStripMenuItem
        '
        Me.RemoteSupportToolStripMenuItem.Name = "RemoteSupportToolStripMenuItem"
        resources.ApplyResources(Me.RemoteSupportToolStripMenuItem, "RemoteSupportToolStripMenuItem")
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        resources.ApplyResources(Me.mnuAbout, "mnuAbout")
        '
        'mnuTestOnly
        '
        Me.mnuTestOnly.Name = "mnuTestOnly"
        resources.ApplyResources(Me.mnuTestOnly, "mnuTestOnly")
        '
        'tsUserInformation
        '
        Me.tsUserInformation.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        resources.ApplyResources(Me.tsUserInformation, "tsUserInformation")
        Me.tsUserInformation.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.tsUserInformation.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbLogout, Me.tsTxtCurrentUser})
        Me.tsUserInformation.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.tsUserInformation.Name = "tsUserInformation"
        Me.tsUserInformation.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.tsUserInformation.Tag = "Login"
        '
        'tsbLogout
        '
        Me.tsbLogout.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLogout.Image = My.Resources.Resources.lock
        resources.ApplyResources(Me.tsbLogout, "tsbLogout")
        Me.tsbLogout.Name = "tsbLogout"
        '
        'tsTxtCurrentUser
        '
        resources.ApplyResources(Me.tsTxtCurrentUser, "tsTxtCurrentUser")
        Me.tsTxtCurrentUser.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.tsTxtCurrentUser.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tsTxtCurrentUser.ForeColor = System.Drawing.Color.Black
        Me.tsTxtCurrentUser.Margin = New System.Windows.Forms.Padding(1, 2, 1, 0)
        Me.tsTxtCurrentUser.Name = "tsTxtCurrentUser"
        Me.tsTxtCurrentUser.ReadOnly = True
        '
        'tsLayouts
        '
        Me.tsLayouts.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        resources.ApplyResources(Me.tsLayouts, "tsLayouts")
        Me.tsLayouts.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.tsLayouts.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsVideoPlayer, Me.tsSynchPlayer, Me.tsbPause, Me.tsbLayout1, Me.tsbLayout4, Me.tsbLayout8, Me.tsbLayout9, Me.tsbLayout10, Me.tsbLayout13, Me.tsbLayout13_2, Me.tsbLayout16, Me.tsbLayout19, Me.tsbLayout25, Me.tsbLayout32})
        Me.tsLayouts.Name = "tsLayouts"
        Me.tsLayouts.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.tsLayouts.Tag = "Layout"
        '
        'tsVideoPlayer
        '
        Me.tsVideoPlayer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsVideoPlayer, "tsVideoPlayer")
        Me.tsVideoPlayer.Name = "tsVideoPlayer"
        '
        'tsSynchPlayer
        '
        Me.tsSynchPlayer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsSynchPlayer, "tsSynchPlayer")
        Me.tsSynchPlayer.Name = "tsSynchPlayer"
        '
        'tsbPause
        '
        Me.tsbPause.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbPause, "tsbPause")
        Me.tsbPause.Name = "tsbPause"
        Me.tsbPause.Tag = "OK"
        '
        'tsbLayout1
        '
        Me.tsbLayout1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbLayout1, "tsbLayout1")
        Me.tsbLayout1.Name = "tsbLayout1"
        '
        'tsbLayout4
        '
        Me.tsbLayout4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbLayout4, "tsbLayout4")
        Me.tsbLayout4.Name = "tsbLayout4"
        '
        'tsbLayout8
        '
        Me.tsbLayout8.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbLayout8, "tsbLayout8")
        Me.tsbLayout8.Name = "tsbLayout8"
        '
        'tsbLayout9
        '
        Me.tsbLayout9.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbLayout9, "tsbLayout9")
        Me.tsbLayout9.Name = "tsbLayout9"
        '
        'tsbLayout10
        '
        Me.tsbLayout10.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbLayout10, "tsbLayout10")
        Me.tsbLayout10.Name = "tsbLayout10"
        '
        'tsbLayout13
        '
        Me.tsbLayout13.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbLayout13, "tsbLayout13")
        Me.tsbLayout13.Name = "tsbLayout13"
        '
        'tsbLayout13_2
        '
        Me.tsbLayout13_2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbLayout13_2, "tsbLayout13_2")
        Me.tsbLayout13_2.Name = "tsbLayout13_2"
        '
        'tsbLayout16
        '
        Me.tsbLayout16.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbLayout16, "tsbLayout16")
        Me.tsbLayout16.Name = "tsbLayout16"
        '
        'tsbLayout19
        '
        resources.ApplyResources(Me.tsbLayout19, "tsbLayout19")
        Me.tsbLayout19.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLayout19.Name = "tsbLayout19"
        '
        'tsbLayout25
        '
        Me.tsbLayout25.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbLayout25, "tsbLayout25")
        Me.tsbLayout25.Name = "tsbLayout25"
        '
        'tsbLayout32
        '
        Me.tsbLayout32.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbLayout32, "tsbLayout32")
        Me.tsbLayout32.Name = "tsbLayout32"
        '
        'tssWidescreen
        '
        Me.tssWidescreen.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        resources.ApplyResources(Me.tssWidescreen, "tssWidescreen")
        Me.tssWidescreen.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbLayoutWide18, Me.tsbLayoutWide24})
        Me.tssWidescreen.Name = "tssWidescreen"
        Me.tssWidescreen.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.tssWidescreen.Tag = "WideLayout"
        '
        'tsbLayoutWide18
        '
        Me.tsbLayoutWide18.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbLayoutWide18, "tsbLayoutWide18")
        Me.tsbLayoutWide18.Name = "tsbLayoutWide18"
        '
        'tsbLayoutWide24
        '
        Me.tsbLayoutWide24.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbLayoutWide24, "tsbLayoutWide24")
        Me.tsbLayoutWide24.Name = "tsbLayoutWide24"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'mnuCustomToolbars
        '
        Me.mnuCustomToolbars.Name = "mnuCustomToolbars"
        resources.ApplyResources(Me.mnuCustomToolbars, "mnuCustomToolbars")
        '
        'cmnuServers
        '
        Me.cmnuServers.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuServers_AddRemove, Me.mnuAddGroup})
        Me.cmnuServers.Name = "cmnuServers"
        resources.ApplyResources(Me.cmnuServers, "cmnuServers")
        '
        'mnuServers_AddRemove
        '
        Me.mnuServers_AddRemove.Name = "mnuServers_AddRemove"
        resources.ApplyResources(Me.mnuServers_AddRemove, "mnuServers_AddRemove")
        '
        'mnuAddGroup
        '
        Me.mnuAddGroup.Name = "mnuAddGroup"
        resources.ApplyResources(Me.mnuAddGroup, "mnuAddGroup")
        '
        'cmnuServer
        '
        Me.cmnuServer.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuServerLiveWindow, Me.mnuServerView, Me.ToolStripSeparator10, Me.mnuConnect, Me.mnuRestart, Me.mnuStatus, Me.mnuServerSystemLog, Me.ToolStripSeparator6, Me.PropertiesToolStripMenuItem})
        Me.cmnuServer.Name = "cmnuServer"
        resources.ApplyResources(Me.cmnuServer, "cmnuServer")
        '
        'mnuServerLiveWindow
        '
        Me.mnuServerLiveWindow.Name = "mnuServerLiveWindow"
        resources.ApplyResources(Me.mnuServerLiveWindow, "mnuServerLiveWindow")
        '
        'mnuServerView
        '
        Me.mnuServerView.Name = "mnuServerView"
        resources.ApplyResources(Me.mnuServerView, "mnuServerView")
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        resources.ApplyResources(Me.ToolStripSeparator10, "ToolStripSeparator10")
        '
        'mnuConnect
        '
        Me.mnuConnect.Name = "mnuConnect"
        resources.ApplyResources(Me.mnuConnect, "mnuConnect")
        '
        'mnuRestart
        '
        Me.mnuRestart.Name = "mnuRestart"
        resources.ApplyResources(Me.mnuRestart, "mnuRestart")
        '
        'mnuStatus
        '
        Me.mnuStatus.Name = "mnuStatus"
        resources.ApplyResources(Me.mnuStatus, "mnuStatus")
        '
        'mnuServerSystemLog
        '
        Me.mnuServerSystemLog.Name = "mnuServerSystemLog"
        resources.ApplyResources(Me.mnuServerSystemLog, "mnuServerSystemLog")
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        '
        'PropertiesToolStripMenuItem
        '
        Me.PropertiesToolStripMenuItem.Name = "PropertiesToolStripMenuItem"
        resources.ApplyResources(Me.PropertiesToolStripMenuItem, "PropertiesToolStripMenuItem")
        '
        'cmnuGroups
        '
        Me.cmnuGroups.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDeleteGroup, Me.mnuGroupProperties})
        Me.cmnuGroups.Name = "cmnuGroups"
        resources.ApplyResources(Me.cmnuGroups, "cmnuGroups")
        '
        'mnuDeleteGroup
        '
        Me.mnuDeleteGroup.Name = "mnuDeleteGroup"
        resources.ApplyResources(Me.mnuDeleteGroup, "mnuDeleteGroup")
        '
        'mnuGroupProperties
        '
        Me.mnuGroupProperties.Name = "mnuGroupProperties"
        resources.ApplyResources(Me.mnuGroupProperties, "mnuGroupProperties")
        '
        'tmrGeneral
        '
        Me.tmrGeneral.Interval = 500
        '
        'tmpFileGeneral
        '
        Me.tmpFileGeneral.Enabled = True
        Me.tmpFileGeneral.Interval = 600000
        '
        'cmnuCameras
        '
        Me.cmnuCameras.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCameraLiveWindow, Me.cmnuViewCamera, Me.ToolStripSeparator14, Me.mnuSendToGroup, Me.mnuSendCamera, Me.mnuVideoWall, Me.ToolStripSeparator11, Me.mnuCameraProperties})
        Me.cmnuCameras.Name = "cmnuCameras"
        resources.ApplyResources(Me.cmnuCameras, "cmnuCameras")
        '
        'mnuCameraLiveWindow
        '
        Me.mnuCameraLiveWindow.Name = "mnuCameraLiveWindow"
        resources.ApplyResources(Me.mnuCameraLiveWindow, "mnuCameraLiveWindow")
        '
        'cmnuViewCamera
        '
        Me.cmnuViewCamera.Name = "cmnuViewCamera"
        resources.ApplyResources(Me.cmnuViewCamera, "cmnuViewCamera")
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        resources.ApplyResources(Me.ToolStripSeparator14, "ToolStripSeparator14")
        '
        'mnuSendToGroup
        '
        Me.mnuSendToGroup.Name = "mnuSendToGroup"
        resources.ApplyResources(Me.mnuSendToGroup, "mnuSendToGroup")
        '
        'mnuSendCamera
        '
        Me.mnuSendCamera.Name = "mnuSendCamera"
        resources.ApplyResources(Me.mnuSendCamera, "mnuSendCamera")
        '
        'mnuVideoWall
        '
        Me.mnuVideoWall.Name = "mnuVideoWall"
        resources.ApplyResources(Me.mnuVideoWall, "mnuVideoWall")
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        resources.ApplyResources(Me.ToolStripSeparator11, "ToolStripSeparator11")
        '
        'mnuCameraProperties
        '
        Me.mnuCameraProperties.Name = "mnuCameraProperties"
        resources.ApplyResources(Me.mnuCameraProperties, "mnuCameraProperties")
        '
        'cmnuFile
        '
        Me.cmnuFile.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRename, Me.mnuVideoFixer, Me.mnuSaveFile})
        Me.cmnuFile.Name = "cmnuFile"
        resources.ApplyResources(Me.cmnuFile, "cmnuFile")
        '
        'mnuRename
        '
        Me.mnuRename.Name = "mnuRename"
        resources.ApplyResources(Me.mnuRename, "mnuRename")
        '
        'mnuVideoFixer
        '
        Me.mnuVideoFixer.Name = "mnuVideoFixer"
        resources.ApplyResources(Me.mnuVideoFixer, "mnuVideoFixer")
        '
        'mnuSaveFile
        '
        Me.mnuSaveFile.Name = "mnuSaveFile"
        resources.ApplyResources(Me.mnuSaveFile, "mnuSaveFile")
        '
        'tmrMotion
        '
        Me.tmrMotion.Enabled = True
        '
        'cmnuFM
        '
        Me.cmnuFM.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewFM, Me.mnuFMViewCameras, Me.ToolStripSeparator9, Me.mnuFMProperties})
        Me.cmnuFM.Name = "cmnuFM"
        resources.ApplyResources(Me.cmnuFM, "cmnuFM")
        '
        'mnuViewFM
        '
        resources.ApplyResources(Me.mnuViewFM, "mnuViewFM")
        Me.mnuViewFM.Name = "mnuViewFM"
        '
        'mnuFMViewCameras
        '
        Me.mnuFMViewCameras.Name = "mnuFMViewCameras"
        resources.ApplyResources(Me.mnuFMViewCameras, "mnuFMViewCameras")
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        resources.ApplyResources(Me.ToolStripSeparator9, "ToolStripSeparator9")
        '
        'mnuFMProperties
        '
        Me.mnuFMProperties.Name = "mnuFMProperties"
        resources.ApplyResources(Me.mnuFMProperties, "mnuFMProperties")
        '
        'cmnuLayout
        '
        Me.cmnuLayout.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLayoutLiveWindow, Me.mnuSendLayoutToUser, Me.mnuLayoutView, Me.ToolStripSeparator12, Me.mnuLayoutProperties, Me.ToolStripSeparator15})
        Me.cmnuLayout.Name = "cmnuLayout"
        resources.ApplyResources(Me.cmnuLayout, "cmnuLayout")
        '
        'mnuLayoutLiveWindow
        '
        Me.mnuLayoutLiveWindow.Name = "mnuLayoutLiveWindow"
        resources.ApplyResources(Me.mnuLayoutLiveWindow, "mnuLayoutLiveWindow")
        '
        'mnuSendLayoutToUser
        '
        Me.mnuSendLayoutToUser.Name = "mnuSendLayoutToUser"
        resources.ApplyResources(Me.mnuSendLayoutToUser, "mnuSendLayoutToUser")
        '
        'mnuLayoutView
        '
        Me.mnuLayoutView.Name = "mnuLayoutView"
        resources.ApplyResources(Me.mnuLayoutView, "mnuLayoutView")
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        resources.ApplyResources(Me.ToolStripSeparator12, "ToolStripSeparator12")
        '
        'mnuLayoutProperties
        '
        Me.mnuLayoutProperties.Name = "mnuLayoutProperties"
        resources.ApplyResources(Me.mnuLayoutProperties, "mnuLayoutProperties")
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        resources.ApplyResources(Me.ToolStripSeparator15, "ToolStripSeparator15")
        '
        'MonitorStation
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.Controls.Add(Me.tscMainToolsStripContainer)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(148, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.Name = "MonitorStation"
        Me.tscMainToolsStripContainer.ContentPanel.ResumeLayout(False)
        Me.tscMainToolsStripContainer.TopToolStripPanel.ResumeLayout(False)
        Me.tscMainToolsStripContainer.TopToolStripPanel.PerformLayout()
        Me.tscMainToolsStripContainer.ResumeLayout(False)
        Me.tscMainToolsStripContainer.PerformLayout()
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.ssServers.ResumeLayout(False)
        Me.ssServers.PerformLayout()
        Me.pnlTreeView.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.picLayout, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picEnterprise, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.tsUserInformation.ResumeLayout(False)
        Me.tsUserInformation.PerformLayout()
        Me.tsLayouts.ResumeLayout(False)
        Me.tsLayouts.PerformLayout()
        Me.tssWidescreen.ResumeLayout(False)
        Me.tssWidescreen.PerformLayout()
        Me.cmnuServers.ResumeLayout(False)
        Me.cmnuServer.ResumeLayout(False)
        Me.cmnuGroups.ResumeLayout(False)
        Me.cmnuCameras.ResumeLayout(False)
        Me.cmnuFile.ResumeLayout(False)
        Me.cmnuFM.ResumeLayout(False)
        Me.cmnuLayout.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
