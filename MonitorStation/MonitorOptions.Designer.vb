Partial Class MonitorOptions
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MonitorOptions))
        Me.btnApply = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tpGeneral = New System.Windows.Forms.TabPage()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.rdoStandardOverview = New System.Windows.Forms.RadioButton()
        Me.rdoStandardNone = New System.Windows.Forms.RadioButton()
        Me.rdoPTZNone = New System.Windows.Forms.RadioButton()
        Me.rdoPTZOverview = New System.Windows.Forms.RadioButton()
        Me.chkDxPtz = New System.Windows.Forms.CheckBox()
        Me.rdoOnScreen = New System.Windows.Forms.RadioButton()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.chkBlockPopup = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkUsePtzZoomWindow = New System.Windows.Forms.CheckBox()
        Me.cboDirectX = New System.Windows.Forms.ComboBox()
        Me.chkDoubleExpand = New System.Windows.Forms.CheckBox()
        Me.chkDoubleClick = New System.Windows.Forms.CheckBox()
        Me.chkAdvancedDisplay = New System.Windows.Forms.CheckBox()
        Me.chkAspect = New System.Windows.Forms.CheckBox()
        Me.chkShowLayout = New System.Windows.Forms.CheckBox()
        Me.chkShowCameraName = New System.Windows.Forms.CheckBox()
        Me.chkShowServerName = New System.Windows.Forms.CheckBox()
        Me.chkExitConfirm = New System.Windows.Forms.CheckBox()
        Me.tpTools = New System.Windows.Forms.TabPage()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.chkAlarmLaunchLive = New System.Windows.Forms.CheckBox()
        Me.txtAlarmSound = New System.Windows.Forms.TextBox()
        Me.btnAlarmBrowse = New System.Windows.Forms.Button()
        Me.btnAlarmPlay = New System.Windows.Forms.Button()
        Me.chkAlarmSound = New System.Windows.Forms.CheckBox()
        Me.chkAlarmFacilityMap = New System.Windows.Forms.CheckBox()
        Me.chkAccessLockdown = New System.Windows.Forms.CheckBox()
        Me.chkLaneViewer = New System.Windows.Forms.CheckBox()
        Me.grpClip = New System.Windows.Forms.GroupBox()
        Me.chkForceMjpgVideoClip = New System.Windows.Forms.CheckBox()
        Me.chkWatermark = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.chkSingleServerCycle = New System.Windows.Forms.CheckBox()
        Me.numPtzCycleTime = New System.Windows.Forms.NumericUpDown()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkAlwaysOnTop = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.numCycleTime = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btnImport = New System.Windows.Forms.Button()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.txtXML = New System.Windows.Forms.TextBox()
        Me.rdoXml = New System.Windows.Forms.RadioButton()
        Me.rdoRegistry = New System.Windows.Forms.RadioButton()
        Me.tpLive = New System.Windows.Forms.TabPage()
        Me.chkShowAssociations = New System.Windows.Forms.CheckBox()
        Me.chkLockPTZ = New System.Windows.Forms.CheckBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.numForceRecMinutes = New System.Windows.Forms.NumericUpDown()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.chkFourCameraFM = New System.Windows.Forms.CheckBox()
        Me.chkRedLiveWindow = New System.Windows.Forms.CheckBox()
        Me.chkUseMaintenance = New System.Windows.Forms.CheckBox()
        Me.chkLayoutServerName = New System.Windows.Forms.CheckBox()
        Me.chkFMServerName = New System.Windows.Forms.CheckBox()
        Me.chkChangeRecType = New System.Windows.Forms.CheckBox()
        Me.numDuration = New System.Windows.Forms.NumericUpDown()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.chkRedFlash = New System.Windows.Forms.CheckBox()
        Me.chkIntegrateFM = New System.Windows.Forms.CheckBox()
        Me.gbRulesMgr = New System.Windows.Forms.GroupBox()
        Me.chkBlockRulesInstantReplay = New System.Windows.Forms.CheckBox()
        Me.chkBlockRulesLayoutSwitch = New System.Windows.Forms.CheckBox()
        Me.chkBlockRulesMessage = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.numTour = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkMainPause = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkMultipleLive = New System.Windows.Forms.CheckBox()
        Me.chkBlockLive = New System.Windows.Forms.CheckBox()
        Me.chkLiveOnTop = New System.Windows.Forms.CheckBox()
        Me.tpAudio = New System.Windows.Forms.TabPage()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.rdoLprSound = New System.Windows.Forms.RadioButton()
        Me.txtLprSoundFile = New System.Windows.Forms.TextBox()
        Me.btnLprBrowse = New System.Windows.Forms.Button()
        Me.rdoLprDefault = New System.Windows.Forms.RadioButton()
        Me.rdoLprNoSound = New System.Windows.Forms.RadioButton()
        Me.btnLprPlay = New System.Windows.Forms.Button()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.rdoTaskSound = New System.Windows.Forms.RadioButton()
        Me.txtTaskSoundFile = New System.Windows.Forms.TextBox()
        Me.btnTaskBrowse = New System.Windows.Forms.Button()
        Me.rdoTaskDefault = New System.Windows.Forms.RadioButton()
        Me.rdoTaskNoSound = New System.Windows.Forms.RadioButton()
        Me.btnTaskPlay = New System.Windows.Forms.Button()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.chkBeepOnMotion = New System.Windows.Forms.CheckBox()
        Me.rdoNotification = New System.Windows.Forms.RadioButton()
        Me.txtMotionSoundFile = New System.Windows.Forms.TextBox()
        Me.btnWavBrowse = New System.Windows.Forms.Button()
        Me.rdoDefaultBeep = New System.Windows.Forms.RadioButton()
        Me.rdoNoSound = New System.Windows.Forms.RadioButton()
        Me.btnPlay = New System.Windows.Forms.Button()
        Me.tpStartup = New System.Windows.Forms.TabPage()
        Me.numEventCount = New System.Windows.Forms.NumericUpDown()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.chkShowEvents = New System.Windows.Forms.CheckBox()
        Me.chkLaneViewerStartup = New System.Windows.Forms.CheckBox()
        Me.chkStartupPaused = New System.Windows.Forms.CheckBox()
        Me.chkActiveDirCheck = New System.Windows.Forms.CheckBox()
        Me.chkFullScreen = New System.Windows.Forms.CheckBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.txtUser = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.chkAutoLoginEnable = New System.Windows.Forms.CheckBox()
        Me.chkStartJoystick = New System.Windows.Forms.CheckBox()
        Me.chkAutoUpgrade = New System.Windows.Forms.CheckBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.cboStartLayout = New System.Windows.Forms.ComboBox()
        Me.cboCustomLayouts = New System.Windows.Forms.ComboBox()
        Me.rdoCustom = New System.Windows.Forms.RadioButton()
        Me.rdoLayout = New System.Windows.Forms.RadioButton()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cboFacilityMap = New System.Windows.Forms.ComboBox()
        Me.chkLaunchFM = New System.Windows.Forms.CheckBox()
        Me.chkHideTree = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkLockToolbars = New System.Windows.Forms.CheckBox()
        Me.rdoDefault = New System.Windows.Forms.RadioButton()
        Me.rdoUniversal = New System.Windows.Forms.RadioButton()
        Me.rdoByUser = New System.Windows.Forms.RadioButton()
        Me.tpPlayback = New System.Windows.Forms.TabPage()
        Me.chkSnapshotShowDate = New System.Windows.Forms.CheckBox()
        Me.chkSnapshotCameraName = New System.Windows.Forms.CheckBox()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.chkSynchSixteen = New System.Windows.Forms.CheckBox()
        Me.chkSynchNine = New System.Windows.Forms.CheckBox()
        Me.chkSynchQuad = New System.Windows.Forms.CheckBox()
        Me.chkSynchSingle = New System.Windows.Forms.CheckBox()
        Me.chkUseSynchCaching = New System.Windows.Forms.CheckBox()
        Me.cboPlayerSize = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.chkDownsample = New System.Windows.Forms.CheckBox()
        Me.tabPerformance = New System.Windows.Forms.TabPage()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.rdoReduceNever = New System.Windows.Forms.RadioButton()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.numReduceCameras = New System.Windows.Forms.NumericUpDown()
        Me.rdoReduceConditional = New System.Windows.Forms.RadioButton()
        Me.rdoReduceAlways = New System.Windows.Forms.RadioButton()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.cboMachineType = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.grpDewarpPerformance = New System.Windows.Forms.GroupBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.tbDownsample = New System.Windows.Forms.TrackBar()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.rdoAWSoundFile = New System.Windows.Forms.RadioButton()
        Me.txtAWSoundFile = New System.Windows.Forms.TextBox()
        Me.btnAwBrowse = New System.Windows.Forms.Button()
        Me.rdoAWSystemBeep = New System.Windows.Forms.RadioButton()
        Me.rdoAwNoSound = New System.Windows.Forms.RadioButton()
        Me.btnAWPlay = New System.Windows.Forms.Button()
        Me.tabMain.SuspendLayout()
        Me.tpGeneral.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tpTools.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.grpClip.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.numPtzCycleTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numCycleTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.tpLive.SuspendLayout()
        CType(Me.numForceRecMinutes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numDuration, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbRulesMgr.SuspendLayout()
        CType(Me.numTour, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpAudio.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.tpStartup.SuspendLayout()
        CType(Me.numEventCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.tpPlayback.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.tabPerformance.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        CType(Me.numReduceCameras, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDewarpPerformance.SuspendLayout()
        CType(Me.tbDownsample, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox14.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnApply
        '
        resources.ApplyResources(Me.btnApply, "btnApply")
        Me.btnApply.Name = "btnApply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'tabMain
        '
        resources.ApplyResources(Me.tabMain, "tabMain")
        Me.tabMain.Controls.Add(Me.tpGeneral)
        Me.tabMain.Controls.Add(Me.tpTools)
        Me.tabMain.Controls.Add(Me.tpLive)
        Me.tabMain.Controls.Add(Me.tpAudio)
        Me.tabMain.Controls.Add(Me.tpStartup)
        Me.tabMain.Controls.Add(Me.tpPlayback)
        Me.tabMain.Controls.Add(Me.tabPerformance)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        '
        'tpGeneral
        '
        Me.tpGeneral.Controls.Add(Me.GroupBox9)
        Me.tpGeneral.Controls.Add(Me.chkBlockPopup)
        Me.tpGeneral.Controls.Add(Me.GroupBox1)
        Me.tpGeneral.Controls.Add(Me.chkExitConfirm)
        resources.ApplyResources(Me.tpGeneral, "tpGeneral")
        Me.tpGeneral.Name = "tpGeneral"
        Me.tpGeneral.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.Panel1)
        Me.GroupBox9.Controls.Add(Me.rdoPTZNone)
        Me.GroupBox9.Controls.Add(Me.rdoPTZOverview)
        Me.GroupBox9.Controls.Add(Me.chkDxPtz)
        Me.GroupBox9.Controls.Add(Me.rdoOnScreen)
        Me.GroupBox9.Controls.Add(Me.Label11)
        Me.GroupBox9.Controls.Add(Me.Label10)
        Me.GroupBox9.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.GroupBox9, "GroupBox9")
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.rdoStandardOverview)
        Me.Panel1.Controls.Add(Me.rdoStandardNone)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'rdoStandardOverview
        '
        resources.ApplyResources(Me.rdoStandardOverview, "rdoStandardOverview")
        Me.rdoStandardOverview.Name = "rdoStandardOverview"
        Me.rdoStandardOverview.TabStop = True
        Me.rdoStandardOverview.UseVisualStyleBackColor = True
        '
        'rdoStandardNone
        '
        resources.ApplyResources(Me.rdoStandardNone, "rdoStandardNone")
        Me.rdoStandardNone.Name = "rdoStandardNone"
        Me.rdoStandardNone.TabStop = True
        Me.rdoStandardNone.UseVisualStyleBackColor = True
        '
        'rdoPTZNone
        '
        resources.ApplyResources(Me.rdoPTZNone, "rdoPTZNone")
        Me.rdoPTZNone.Name = "rdoPTZNone"
        Me.rdoPTZNone.TabStop = True
        Me.rdoPTZNone.UseVisualStyleBackColor = True
        '
        'rdoPTZOverview
        '
        resources.ApplyResources(Me.rdoPTZOverview, "rdoPTZOverview")
        Me.rdoPTZOverview.Name = "rdoPTZOverview"
        Me.rdoPTZOverview.TabStop = True
        Me.rdoPTZOverview.UseVisualStyleBackColor = True
        '
        'chkDxPtz
        '
        resources.ApplyResources(Me.chkDxPtz, "chkDxPtz")
        Me.chkDxPtz.Name = "chkDxPtz"
        Me.chkDxPtz.UseVisualStyleBackColor = True
        '
        'rdoOnScreen
        '
        resources.ApplyResources(Me.rdoOnScreen, "rdoOnScreen")
        Me.rdoOnScreen.Name = "rdoOnScreen"
        Me.rdoOnScreen.TabStop = True
        Me.rdoOnScreen.UseVisualStyleBackColor = True
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'chkBlockPopup
        '
        resources.ApplyResources(Me.chkBlockPopup, "chkBlockPopup")
        Me.chkBlockPopup.Name = "chkBlockPopup"
        Me.chkBlockPopup.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkUsePtzZoomWindow)
        Me.GroupBox1.Controls.Add(Me.cboDirectX)
        Me.GroupBox1.Controls.Add(Me.chkDoubleExpand)
        Me.GroupBox1.Controls.Add(Me.chkDoubleClick)
        Me.GroupBox1.Controls.Add(Me.chkAdvancedDisplay)
        Me.GroupBox1.Controls.Add(Me.chkAspect)
        Me.GroupBox1.Controls.Add(Me.chkShowLayout)
        Me.GroupBox1.Controls.Add(Me.chkShowCameraName)
        Me.GroupBox1.Controls.Add(Me.chkShowServerName)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'chkUsePtzZoomWindow
        '
        resources.ApplyResources(Me.chkUsePtzZoomWindow, "chkUsePtzZoomWindow")
        Me.chkUsePtzZoomWindow.Name = "chkUsePtzZoomWindow"
        Me.chkUsePtzZoomWindow.UseVisualStyleBackColor = True
        '
        'cboDirectX
        '
        Me.cboDirectX.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDirectX.FormattingEnabled = True
        Me.cboDirectX.Items.AddRange(New Object() {resources.GetString("cboDirectX.Items"), resources.GetString("cboDirectX.Items1"), resources.GetString("cboDirectX.Items2"), resources.GetString("cboDirectX.Items3"), resources.GetString("cboDirectX.Items4")})
        resources.ApplyResources(Me.cboDirectX, "cboDirectX")
        Me.cboDirectX.Name = "cboDirectX"
        '
        'chkDoubleExpand
        '
        resources.ApplyResources(Me.chkDoubleExpand, "chkDoubleExpand")
        Me.chkDoubleExpand.Name = "chkDoubleExpand"
        Me.chkDoubleExpand.UseVisualStyleBackColor = True
        '
        'chkDoubleClick
        '
        resources.ApplyResources(Me.chkDoubleClick, "chkDoubleClick")
        Me.chkDoubleClick.Name = "chkDoubleClick"
        Me.chkDoubleClick.UseVisualStyleBackColor = True
        '
        'chkAdvancedDisplay
        '
        resources.ApplyResources(Me.chkAdvancedDisplay, "chkAdvancedDisplay")
        Me.chkAdvancedDisplay.Name = "chkAdvancedDisplay"
        Me.chkAdvancedDisplay.UseVisualStyleBackColor = True
        '
        'chkAspect
        '
        resources.ApplyResources(Me.chkAspect, "chkAspect")
        Me.chkAspect.Name = "chkAspect"
        Me.chkAspect.UseVisualStyleBackColor = True
        '
        'chkShowLayout
        '
        resources.ApplyResources(Me.chkShowLayout, "chkShowLayout")
        Me.chkShowLayout.Name = "chkShowLayout"
        Me.chkShowLayout.UseVisualStyleBackColor = True
        '
        'chkShowCameraName
        '
        resources.ApplyResources(Me.chkShowCameraName, "chkShowCameraName")
        Me.chkShowCameraName.Name = "chkShowCameraName"
        Me.chkShowCameraName.UseVisualStyleBackColor = True
        '
        'chkShowServerName
        '
        resources.ApplyResources(Me.chkShowServerName, "chkShowServerName")
        Me.chkShowServerName.Name = "chkShowServerName"
        Me.chkShowServerName.UseVisualStyleBackColor = True
        '
        'chkExitConfirm
        '
        resources.ApplyResources(Me.chkExitConfirm, "chkExitConfirm")
        Me.chkExitConfirm.Name = "chkExitConfirm"
        Me.chkExitConfirm.UseVisualStyleBackColor = True
        '
        'tpTools
        '
        Me.tpTools.Controls.Add(Me.GroupBox12)
        Me.tpTools.Controls.Add(Me.chkAccessLockdown)
        Me.tpTools.Controls.Add(Me.chkLaneViewer)
        Me.tpTools.Controls.Add(Me.grpClip)
        Me.tpTools.Controls.Add(Me.GroupBox4)
        Me.tpTools.Controls.Add(Me.GroupBox3)
        resources.ApplyResources(Me.tpTools, "tpTools")
        Me.tpTools.Name = "tpTools"
        Me.tpTools.UseVisualStyleBackColor = True
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.chkAlarmLaunchLive)
        Me.GroupBox12.Controls.Add(Me.txtAlarmSound)
        Me.GroupBox12.Controls.Add(Me.btnAlarmBrowse)
        Me.GroupBox12.Controls.Add(Me.btnAlarmPlay)
        Me.GroupBox12.Controls.Add(Me.chkAlarmSound)
        Me.GroupBox12.Controls.Add(Me.chkAlarmFacilityMap)
        resources.ApplyResources(Me.GroupBox12, "GroupBox12")
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.TabStop = False
        '
        'chkAlarmLaunchLive
        '
        resources.ApplyResources(Me.chkAlarmLaunchLive, "chkAlarmLaunchLive")
        Me.chkAlarmLaunchLive.Name = "chkAlarmLaunchLive"
        Me.chkAlarmLaunchLive.UseVisualStyleBackColor = True
        '
        'txtAlarmSound
        '
        resources.ApplyResources(Me.txtAlarmSound, "txtAlarmSound")
        Me.txtAlarmSound.Name = "txtAlarmSound"
        '
        'btnAlarmBrowse
        '
        resources.ApplyResources(Me.btnAlarmBrowse, "btnAlarmBrowse")
        Me.btnAlarmBrowse.Name = "btnAlarmBrowse"
        Me.btnAlarmBrowse.UseVisualStyleBackColor = True
        '
        'btnAlarmPlay
        '
        resources.ApplyResources(Me.btnAlarmPlay, "btnAlarmPlay")
        Me.btnAlarmPlay.Name = "btnAlarmPlay"
        Me.btnAlarmPlay.UseVisualStyleBackColor = True
        '
        'chkAlarmSound
        '
        resources.ApplyResources(Me.chkAlarmSound, "chkAlarmSound")
        Me.chkAlarmSound.Name = "chkAlarmSound"
        Me.chkAlarmSound.UseVisualStyleBackColor = True
        '
        'chkAlarmFacilityMap
        '
        resources.ApplyResources(Me.chkAlarmFacilityMap, "chkAlarmFacilityMap")
        Me.chkAlarmFacilityMap.Name = "chkAlarmFacilityMap"
        Me.chkAlarmFacilityMap.UseVisualStyleBackColor = True
        '
        'chkAccessLockdown
        '
        resources.ApplyResources(Me.chkAccessLockdown, "chkAccessLockdown")
        Me.chkAccessLockdown.Name = "chkAccessLockdown"
        Me.chkAccessLockdown.UseVisualStyleBackColor = True
        '
        'chkLaneViewer
        '
        resources.ApplyResources(Me.chkLaneViewer, "chkLaneViewer")
        Me.chkLaneViewer.Name = "chkLaneViewer"
        Me.chkLaneViewer.UseVisualStyleBackColor = True
        '
        'grpClip
        '
        Me.grpClip.Controls.Add(Me.chkForceMjpgVideoClip)
        Me.grpClip.Controls.Add(Me.chkWatermark)
        Me.grpClip.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.grpClip, "grpClip")
        Me.grpClip.Name = "grpClip"
        Me.grpClip.TabStop = False
        '
        'chkForceMjpgVideoClip
        '
        resources.ApplyResources(Me.chkForceMjpgVideoClip, "chkForceMjpgVideoClip")
        Me.chkForceMjpgVideoClip.ForeColor = System.Drawing.Color.Black
        Me.chkForceMjpgVideoClip.Name = "chkForceMjpgVideoClip"
        '
        'chkWatermark
        '
        Me.chkWatermark.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.chkWatermark, "chkWatermark")
        Me.chkWatermark.Name = "chkWatermark"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chkSingleServerCycle)
        Me.GroupBox4.Controls.Add(Me.numPtzCycleTime)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Controls.Add(Me.chkAlwaysOnTop)
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Controls.Add(Me.numCycleTime)
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'chkSingleServerCycle
        '
        resources.ApplyResources(Me.chkSingleServerCycle, "chkSingleServerCycle")
        Me.chkSingleServerCycle.Name = "chkSingleServerCycle"
        Me.chkSingleServerCycle.UseVisualStyleBackColor = True
        '
        'numPtzCycleTime
        '
        resources.ApplyResources(Me.numPtzCycleTime, "numPtzCycleTime")
        Me.numPtzCycleTime.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numPtzCycleTime.Name = "numPtzCycleTime"
        Me.numPtzCycleTime.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'chkAlwaysOnTop
        '
        resources.ApplyResources(Me.chkAlwaysOnTop, "chkAlwaysOnTop")
        Me.chkAlwaysOnTop.Name = "chkAlwaysOnTop"
        Me.chkAlwaysOnTop.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'numCycleTime
        '
        resources.ApplyResources(Me.numCycleTime, "numCycleTime")
        Me.numCycleTime.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numCycleTime.Name = "numCycleTime"
        Me.numCycleTime.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnImport)
        Me.GroupBox3.Controls.Add(Me.btnExport)
        Me.GroupBox3.Controls.Add(Me.txtXML)
        Me.GroupBox3.Controls.Add(Me.rdoXml)
        Me.GroupBox3.Controls.Add(Me.rdoRegistry)
        Me.GroupBox3.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'btnImport
        '
        resources.ApplyResources(Me.btnImport, "btnImport")
        Me.btnImport.Name = "btnImport"
        Me.btnImport.UseVisualStyleBackColor = True
        '
        'btnExport
        '
        resources.ApplyResources(Me.btnExport, "btnExport")
        Me.btnExport.Name = "btnExport"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'txtXML
        '
        resources.ApplyResources(Me.txtXML, "txtXML")
        Me.txtXML.Name = "txtXML"
        '
        'rdoXml
        '
        resources.ApplyResources(Me.rdoXml, "rdoXml")
        Me.rdoXml.Name = "rdoXml"
        Me.rdoXml.TabStop = True
        Me.rdoXml.UseVisualStyleBackColor = True
        '
        'rdoRegistry
        '
        resources.ApplyResources(Me.rdoRegistry, "rdoRegistry")
        Me.rdoRegistry.Checked = True
        Me.rdoRegistry.Name = "rdoRegistry"
        Me.rdoRegistry.TabStop = True
        Me.rdoRegistry.UseVisualStyleBackColor = True
        '
        'tpLive
        '
        Me.tpLive.Controls.Add(Me.chkShowAssociations)
        Me.tpLive.Controls.Add(Me.chkLockPTZ)
        Me.tpLive.Controls.Add(Me.Label16)
        Me.tpLive.Controls.Add(Me.numForceRecMinutes)
        Me.tpLive.Controls.Add(Me.Label15)
        Me.tpLive.Controls.Add(Me.chkFourCameraFM)
        Me.tpLive.Controls.Add(Me.chkRedLiveWindow)
        Me.tpLive.Controls.Add(Me.chkUseMaintenance)
        Me.tpLive.Controls.Add(Me.chkLayoutServerName)
        Me.tpLive.Controls.Add(Me.chkFMServerName)
        Me.tpLive.Controls.Add(Me.chkChangeRecType)
        Me.tpLive.Controls.Add(Me.numDuration)
        Me.tpLive.Controls.Add(Me.Label12)
        Me.tpLive.Controls.Add(Me.chkRedFlash)
        Me.tpLive.Controls.Add(Me.chkIntegrateFM)
        Me.tpLive.Controls.Add(Me.gbRulesMgr)
        Me.tpLive.Controls.Add(Me.Label6)
        Me.tpLive.Controls.Add(Me.numTour)
        Me.tpLive.Controls.Add(Me.Label5)
        Me.tpLive.Controls.Add(Me.chkMainPause)
        Me.tpLive.Controls.Add(Me.Label4)
        Me.tpLive.Controls.Add(Me.chkMultipleLive)
        Me.tpLive.Controls.Add(Me.chkBlockLive)
        Me.tpLive.Controls.Add(Me.chkLiveOnTop)
        resources.ApplyResources(Me.tpLive, "tpLive")
        Me.tpLive.Name = "tpLive"
        Me.tpLive.UseVisualStyleBackColor = True
        '
        'chkShowAssociations
        '
        resources.ApplyResources(Me.chkShowAssociations, "chkShowAssociations")
        Me.chkShowAssociations.Name = "chkShowAssociations"
        Me.chkShowAssociations.UseVisualStyleBackColor = True
        '
        'chkLockPTZ
        '
        resources.ApplyResources(Me.chkLockPTZ, "chkLockPTZ")
        Me.chkLockPTZ.Name = "chkLockPTZ"
        Me.chkLockPTZ.UseVisualStyleBackColor = True
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'numForceRecMinutes
        '
        resources.ApplyResources(Me.numForceRecMinutes, "numForceRecMinutes")
        Me.numForceRecMinutes.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.numForceRecMinutes.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numForceRecMinutes.Name = "numForceRecMinutes"
        Me.numForceRecMinutes.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'chkFourCameraFM
        '
        resources.ApplyResources(Me.chkFourCameraFM, "chkFourCameraFM")
        Me.chkFourCameraFM.Name = "chkFourCameraFM"
        Me.chkFourCameraFM.UseVisualStyleBackColor = True
        '
        'chkRedLiveWindow
        '
        resources.ApplyResources(Me.chkRedLiveWindow, "chkRedLiveWindow")
        Me.chkRedLiveWindow.Name = "chkRedLiveWindow"
        Me.chkRedLiveWindow.UseVisualStyleBackColor = True
        '
        'chkUseMaintenance
        '
        resources.ApplyResources(Me.chkUseMaintenance, "chkUseMaintenance")
        Me.chkUseMaintenance.Name = "chkUseMaintenance"
        Me.chkUseMaintenance.UseVisualStyleBackColor = True
        '
        'chkLayoutServerName
        '
        resources.ApplyResources(Me.chkLayoutServerName, "chkLayoutServerName")
        Me.chkLayoutServerName.Name = "chkLayoutServerName"
        Me.chkLayoutServerName.UseVisualStyleBackColor = True
        '
        'chkFMServerName
        '
        resources.ApplyResources(Me.chkFMServerName, "chkFMServerName")
        Me.chkFMServerName.Name = "chkFMServerName"
        Me.chkFMServerName.UseVisualStyleBackColor = True
        '
        'chkChangeRecType
        '
        resources.ApplyResources(Me.chkChangeRecType, "chkChangeRecType")
        Me.chkChangeRecType.Name = "chkChangeRecType"
        Me.chkChangeRecType.UseVisualStyleBackColor = True
        '
        'numDuration
        '
        resources.ApplyResources(Me.numDuration, "numDuration")
        Me.numDuration.Name = "numDuration"
        Me.numDuration.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'chkRedFlash
        '
        resources.ApplyResources(Me.chkRedFlash, "chkRedFlash")
        Me.chkRedFlash.Name = "chkRedFlash"
        Me.chkRedFlash.UseVisualStyleBackColor = True
        '
        'chkIntegrateFM
        '
        resources.ApplyResources(Me.chkIntegrateFM, "chkIntegrateFM")
        Me.chkIntegrateFM.Name = "chkIntegrateFM"
        Me.chkIntegrateFM.UseVisualStyleBackColor = True
        '
        'gbRulesMgr
        '
        Me.gbRulesMgr.Controls.Add(Me.chkBlockRulesInstantReplay)
        Me.gbRulesMgr.Controls.Add(Me.chkBlockRulesLayoutSwitch)
        Me.gbRulesMgr.Controls.Add(Me.chkBlockRulesMessage)
        Me.gbRulesMgr.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.gbRulesMgr, "gbRulesMgr")
        Me.gbRulesMgr.Name = "gbRulesMgr"
        Me.gbRulesMgr.TabStop = False
        '
        'chkBlockRulesInstantReplay
        '
        resources.ApplyResources(Me.chkBlockRulesInstantReplay, "chkBlockRulesInstantReplay")
        Me.chkBlockRulesInstantReplay.Name = "chkBlockRulesInstantReplay"
        Me.chkBlockRulesInstantReplay.UseVisualStyleBackColor = True
        '
        'chkBlockRulesLayoutSwitch
        '
        resources.ApplyResources(Me.chkBlockRulesLayoutSwitch, "chkBlockRulesLayoutSwitch")
        Me.chkBlockRulesLayoutSwitch.Name = "chkBlockRulesLayoutSwitch"
        Me.chkBlockRulesLayoutSwitch.UseVisualStyleBackColor = True
        '
        'chkBlockRulesMessage
        '
        resources.ApplyResources(Me.chkBlockRulesMessage, "chkBlockRulesMessage")
        Me.chkBlockRulesMessage.Name = "chkBlockRulesMessage"
        Me.chkBlockRulesMessage.UseVisualStyleBackColor = True
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'numTour
        '
        resources.ApplyResources(Me.numTour, "numTour")
        Me.numTour.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numTour.Name = "numTour"
        Me.numTour.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'chkMainPause
        '
        resources.ApplyResources(Me.chkMainPause, "chkMainPause")
        Me.chkMainPause.Name = "chkMainPause"
        Me.chkMainPause.UseVisualStyleBackColor = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'chkMultipleLive
        '
        resources.ApplyResources(Me.chkMultipleLive, "chkMultipleLive")
        Me.chkMultipleLive.Name = "chkMultipleLive"
        Me.chkMultipleLive.UseVisualStyleBackColor = True
        '
        'chkBlockLive
        '
        resources.ApplyResources(Me.chkBlockLive, "chkBlockLive")
        Me.chkBlockLive.Name = "chkBlockLive"
        Me.chkBlockLive.UseVisualStyleBackColor = True
        '
        'chkLiveOnTop
        '
        resources.ApplyResources(Me.chkLiveOnTop, "chkLiveOnTop")
        Me.chkLiveOnTop.Name = "chkLiveOnTop"
        Me.chkLiveOnTop.UseVisualStyleBackColor = True
        '
        'tpAudio
        '
        Me.tpAudio.Controls.Add(Me.GroupBox14)
        Me.tpAudio.Controls.Add(Me.GroupBox13)
        Me.tpAudio.Controls.Add(Me.GroupBox7)
        Me.tpAudio.Controls.Add(Me.GroupBox6)
        resources.ApplyResources(Me.tpAudio, "tpAudio")
        Me.tpAudio.Name = "tpAudio"
        Me.tpAudio.UseVisualStyleBackColor = True
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.rdoLprSound)
        Me.GroupBox13.Controls.Add(Me.txtLprSoundFile)
        Me.GroupBox13.Controls.Add(Me.btnLprBrowse)
        Me.GroupBox13.Controls.Add(Me.rdoLprDefault)
        Me.GroupBox13.Controls.Add(Me.rdoLprNoSound)
        Me.GroupBox13.Controls.Add(Me.btnLprPlay)
        Me.GroupBox13.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.GroupBox13, "GroupBox13")
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.TabStop = False
        '
        'rdoLprSound
        '
        resources.ApplyResources(Me.rdoLprSound, "rdoLprSound")
        Me.rdoLprSound.Name = "rdoLprSound"
        Me.rdoLprSound.UseVisualStyleBackColor = True
        '
        'txtLprSoundFile
        '
        resources.ApplyResources(Me.txtLprSoundFile, "txtLprSoundFile")
        Me.txtLprSoundFile.Name = "txtLprSoundFile"
        '
        'btnLprBrowse
        '
        resources.ApplyResources(Me.btnLprBrowse, "btnLprBrowse")
        Me.btnLprBrowse.Name = "btnLprBrowse"
        Me.btnLprBrowse.UseVisualStyleBackColor = True
        '
        'rdoLprDefault
        '
        resources.ApplyResources(Me.rdoLprDefault, "rdoLprDefault")
        Me.rdoLprDefault.Checked = True
        Me.rdoLprDefault.Name = "rdoLprDefault"
        Me.rdoLprDefault.TabStop = True
        Me.rdoLprDefault.UseVisualStyleBackColor = True
        '
        'rdoLprNoSound
        '
        resources.ApplyResources(Me.rdoLprNoSound, "rdoLprNoSound")
        Me.rdoLprNoSound.Name = "rdoLprNoSound"
        Me.rdoLprNoSound.UseVisualStyleBackColor = True
        '
        'btnLprPlay
        '
        resources.ApplyResources(Me.btnLprPlay, "btnLprPlay")
        Me.btnLprPlay.Name = "btnLprPlay"
        Me.btnLprPlay.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.rdoTaskSound)
        Me.GroupBox7.Controls.Add(Me.txtTaskSoundFile)
        Me.GroupBox7.Controls.Add(Me.btnTaskBrowse)
        Me.GroupBox7.Controls.Add(Me.rdoTaskDefault)
        Me.GroupBox7.Controls.Add(Me.rdoTaskNoSound)
        Me.GroupBox7.Controls.Add(Me.btnTaskPlay)
        Me.GroupBox7.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.GroupBox7, "GroupBox7")
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.TabStop = False
        '
        'rdoTaskSound
        '
        resources.ApplyResources(Me.rdoTaskSound, "rdoTaskSound")
        Me.rdoTaskSound.Name = "rdoTaskSound"
        Me.rdoTaskSound.UseVisualStyleBackColor = True
        '
        'txtTaskSoundFile
        '
        resources.ApplyResources(Me.txtTaskSoundFile, "txtTaskSoundFile")
        Me.txtTaskSoundFile.Name = "txtTaskSoundFile"
        '
        'btnTaskBrowse
        '
        resources.ApplyResources(Me.btnTaskBrowse, "btnTaskBrowse")
        Me.btnTaskBrowse.Name = "btnTaskBrowse"
        Me.btnTaskBrowse.UseVisualStyleBackColor = True
        '
        'rdoTaskDefault
        '
        resources.ApplyResources(Me.rdoTaskDefault, "rdoTaskDefault")
        Me.rdoTaskDefault.Checked = True
        Me.rdoTaskDefault.Name = "rdoTaskDefault"
        Me.rdoTaskDefault.TabStop = True
        Me.rdoTaskDefault.UseVisualStyleBackColor = True
        '
        'rdoTaskNoSound
        '
        resources.ApplyResources(Me.rdoTaskNoSound, "rdoTaskNoSound")
        Me.rdoTaskNoSound.Name = "rdoTaskNoSound"
        Me.rdoTaskNoSound.UseVisualStyleBackColor = True
        '
        'btnTaskPlay
        '
        resources.ApplyResources(Me.btnTaskPlay, "btnTaskPlay")
        Me.btnTaskPlay.Name = "btnTaskPlay"
        Me.btnTaskPlay.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.chkBeepOnMotion)
        Me.GroupBox6.Controls.Add(Me.rdoNotification)
        Me.GroupBox6.Controls.Add(Me.txtMotionSoundFile)
        Me.GroupBox6.Controls.Add(Me.btnWavBrowse)
        Me.GroupBox6.Controls.Add(Me.rdoDefaultBeep)
        Me.GroupBox6.Controls.Add(Me.rdoNoSound)
        Me.GroupBox6.Controls.Add(Me.btnPlay)
        Me.GroupBox6.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.GroupBox6, "GroupBox6")
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.TabStop = False
        '
        'chkBeepOnMotion
        '
        resources.ApplyResources(Me.chkBeepOnMotion, "chkBeepOnMotion")
        Me.chkBeepOnMotion.Name = "chkBeepOnMotion"
        Me.chkBeepOnMotion.UseVisualStyleBackColor = True
        '
        'rdoNotification
        '
        resources.ApplyResources(Me.rdoNotification, "rdoNotification")
        Me.rdoNotification.Name = "rdoNotification"
        Me.rdoNotification.UseVisualStyleBackColor = True
        '
        'txtMotionSoundFile
        '
        resources.ApplyResources(Me.txtMotionSoundFile, "txtMotionSoundFile")
        Me.txtMotionSoundFile.Name = "txtMotionSoundFile"
        '
        'btnWavBrowse
        '
        resources.ApplyResources(Me.btnWavBrowse, "btnWavBrowse")
        Me.btnWavBrowse.Name = "btnWavBrowse"
        Me.btnWavBrowse.UseVisualStyleBackColor = True
        '
        'rdoDefaultBeep
        '
        resources.ApplyResources(Me.rdoDefaultBeep, "rdoDefaultBeep")
        Me.rdoDefaultBeep.Name = "rdoDefaultBeep"
        Me.rdoDefaultBeep.UseVisualStyleBackColor = True
        '
        'rdoNoSound
        '
        resources.ApplyResources(Me.rdoNoSound, "rdoNoSound")
        Me.rdoNoSound.Checked = True
        Me.rdoNoSound.Name = "rdoNoSound"
        Me.rdoNoSound.TabStop = True
        Me.rdoNoSound.UseVisualStyleBackColor = True
        '
        'btnPlay
        '
        resources.ApplyResources(Me.btnPlay, "btnPlay")
        Me.btnPlay.Name = "btnPlay"
        Me.btnPlay.UseVisualStyleBackColor = True
        '
        'tpStartup
        '
        Me.tpStartup.Controls.Add(Me.numEventCount)
        Me.tpStartup.Controls.Add(Me.Label21)
        Me.tpStartup.Controls.Add(Me.chkShowEvents)
        Me.tpStartup.Controls.Add(Me.chkLaneViewerStartup)
        Me.tpStartup.Controls.Add(Me.chkStartupPaused)
        Me.tpStartup.Controls.Add(Me.chkActiveDirCheck)
        Me.tpStartup.Controls.Add(Me.chkFullScreen)
        Me.tpStartup.Controls.Add(Me.GroupBox8)
        Me.tpStartup.Controls.Add(Me.chkStartJoystick)
        Me.tpStartup.Controls.Add(Me.chkAutoUpgrade)
        Me.tpStartup.Controls.Add(Me.GroupBox5)
        Me.tpStartup.Controls.Add(Me.Label9)
        Me.tpStartup.Controls.Add(Me.cboFacilityMap)
        Me.tpStartup.Controls.Add(Me.chkLaunchFM)
        Me.tpStartup.Controls.Add(Me.chkHideTree)
        Me.tpStartup.Controls.Add(Me.GroupBox2)
        resources.ApplyResources(Me.tpStartup, "tpStartup")
        Me.tpStartup.Name = "tpStartup"
        Me.tpStartup.UseVisualStyleBackColor = True
        '
        'numEventCount
        '
        resources.ApplyResources(Me.numEventCount, "numEventCount")
        Me.numEventCount.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.numEventCount.Name = "numEventCount"
        Me.numEventCount.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'chkShowEvents
        '
        resources.ApplyResources(Me.chkShowEvents, "chkShowEvents")
        Me.chkShowEvents.Name = "chkShowEvents"
        Me.chkShowEvents.UseVisualStyleBackColor = True
        '
        'chkLaneViewerStartup
        '
        resources.ApplyResources(Me.chkLaneViewerStartup, "chkLaneViewerStartup")
        Me.chkLaneViewerStartup.Name = "chkLaneViewerStartup"
        Me.chkLaneViewerStartup.UseVisualStyleBackColor = True
        '
        'chkStartupPaused
        '
        resources.ApplyResources(Me.chkStartupPaused, "chkStartupPaused")
        Me.chkStartupPaused.Name = "chkStartupPaused"
        Me.chkStartupPaused.UseVisualStyleBackColor = True
        '
        'chkActiveDirCheck
        '
        resources.ApplyResources(Me.chkActiveDirCheck, "chkActiveDirCheck")
        Me.chkActiveDirCheck.Name = "chkActiveDirCheck"
        Me.chkActiveDirCheck.UseVisualStyleBackColor = True
        '
        'chkFullScreen
        '
        resources.ApplyResources(Me.chkFullScreen, "chkFullScreen")
        Me.chkFullScreen.Name = "chkFullScreen"
        Me.chkFullScreen.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.txtPassword)
        Me.GroupBox8.Controls.Add(Me.txtUser)
        Me.GroupBox8.Controls.Add(Me.Label14)
        Me.GroupBox8.Controls.Add(Me.Label13)
        Me.GroupBox8.Controls.Add(Me.chkAutoLoginEnable)
        Me.GroupBox8.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.GroupBox8, "GroupBox8")
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.TabStop = False
        '
        'txtPassword
        '
        resources.ApplyResources(Me.txtPassword, "txtPassword")
        Me.txtPassword.Name = "txtPassword"
        '
        'txtUser
        '
        resources.ApplyResources(Me.txtUser, "txtUser")
        Me.txtUser.Name = "txtUser"
        '
        'Label14
        '
        Me.Label14.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'Label13
        '
        Me.Label13.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'chkAutoLoginEnable
        '
        resources.ApplyResources(Me.chkAutoLoginEnable, "chkAutoLoginEnable")
        Me.chkAutoLoginEnable.ForeColor = System.Drawing.Color.Black
        Me.chkAutoLoginEnable.Name = "chkAutoLoginEnable"
        Me.chkAutoLoginEnable.UseVisualStyleBackColor = True
        '
        'chkStartJoystick
        '
        resources.ApplyResources(Me.chkStartJoystick, "chkStartJoystick")
        Me.chkStartJoystick.Name = "chkStartJoystick"
        Me.chkStartJoystick.UseVisualStyleBackColor = True
        '
        'chkAutoUpgrade
        '
        resources.ApplyResources(Me.chkAutoUpgrade, "chkAutoUpgrade")
        Me.chkAutoUpgrade.Name = "chkAutoUpgrade"
        Me.chkAutoUpgrade.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.cboStartLayout)
        Me.GroupBox5.Controls.Add(Me.cboCustomLayouts)
        Me.GroupBox5.Controls.Add(Me.rdoCustom)
        Me.GroupBox5.Controls.Add(Me.rdoLayout)
        Me.GroupBox5.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'cboStartLayout
        '
        Me.cboStartLayout.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStartLayout.FormattingEnabled = True
        resources.ApplyResources(Me.cboStartLayout, "cboStartLayout")
        Me.cboStartLayout.Name = "cboStartLayout"
        '
        'cboCustomLayouts
        '
        Me.cboCustomLayouts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCustomLayouts.FormattingEnabled = True
        resources.ApplyResources(Me.cboCustomLayouts, "cboCustomLayouts")
        Me.cboCustomLayouts.Name = "cboCustomLayouts"
        '
        'rdoCustom
        '
        resources.ApplyResources(Me.rdoCustom, "rdoCustom")
        Me.rdoCustom.Name = "rdoCustom"
        Me.rdoCustom.UseVisualStyleBackColor = True
        '
        'rdoLayout
        '
        resources.ApplyResources(Me.rdoLayout, "rdoLayout")
        Me.rdoLayout.Checked = True
        Me.rdoLayout.Name = "rdoLayout"
        Me.rdoLayout.TabStop = True
        Me.rdoLayout.UseVisualStyleBackColor = True
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'cboFacilityMap
        '
        Me.cboFacilityMap.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboFacilityMap, "cboFacilityMap")
        Me.cboFacilityMap.FormattingEnabled = True
        Me.cboFacilityMap.Name = "cboFacilityMap"
        '
        'chkLaunchFM
        '
        resources.ApplyResources(Me.chkLaunchFM, "chkLaunchFM")
        Me.chkLaunchFM.Name = "chkLaunchFM"
        Me.chkLaunchFM.UseVisualStyleBackColor = True
        '
        'chkHideTree
        '
        resources.ApplyResources(Me.chkHideTree, "chkHideTree")
        Me.chkHideTree.Name = "chkHideTree"
        Me.chkHideTree.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkLockToolbars)
        Me.GroupBox2.Controls.Add(Me.rdoDefault)
        Me.GroupBox2.Controls.Add(Me.rdoUniversal)
        Me.GroupBox2.Controls.Add(Me.rdoByUser)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'chkLockToolbars
        '
        resources.ApplyResources(Me.chkLockToolbars, "chkLockToolbars")
        Me.chkLockToolbars.Name = "chkLockToolbars"
        Me.chkLockToolbars.UseVisualStyleBackColor = True
        '
        'rdoDefault
        '
        resources.ApplyResources(Me.rdoDefault, "rdoDefault")
        Me.rdoDefault.Name = "rdoDefault"
        Me.rdoDefault.TabStop = True
        Me.rdoDefault.UseVisualStyleBackColor = True
        '
        'rdoUniversal
        '
        resources.ApplyResources(Me.rdoUniversal, "rdoUniversal")
        Me.rdoUniversal.Name = "rdoUniversal"
        Me.rdoUniversal.TabStop = True
        Me.rdoUniversal.UseVisualStyleBackColor = True
        '
        'rdoByUser
        '
        resources.ApplyResources(Me.rdoByUser, "rdoByUser")
        Me.rdoByUser.Checked = True
        Me.rdoByUser.Name = "rdoByUser"
        Me.rdoByUser.TabStop = True
        Me.rdoByUser.UseVisualStyleBackColor = True
        '
        'tpPlayback
        '
        Me.tpPlayback.Controls.Add(Me.chkSnapshotShowDate)
        Me.tpPlayback.Controls.Add(Me.chkSnapshotCameraName)
        Me.tpPlayback.Controls.Add(Me.GroupBox10)
        Me.tpPlayback.Controls.Add(Me.chkUseSynchCaching)
        Me.tpPlayback.Controls.Add(Me.cboPlayerSize)
        Me.tpPlayback.Controls.Add(Me.Label7)
        Me.tpPlayback.Controls.Add(Me.chkDownsample)
        resources.ApplyResources(Me.tpPlayback, "tpPlayback")
        Me.tpPlayback.Name = "tpPlayback"
        Me.tpPlayback.UseVisualStyleBackColor = True
        '
        'chkSnapshotShowDate
        '
        resources.ApplyResources(Me.chkSnapshotShowDate, "chkSnapshotShowDate")
        Me.chkSnapshotShowDate.Name = "chkSnapshotShowDate"
        Me.chkSnapshotShowDate.UseVisualStyleBackColor = True
        '
        'chkSnapshotCameraName
        '
        resources.ApplyResources(Me.chkSnapshotCameraName, "chkSnapshotCameraName")
        Me.chkSnapshotCameraName.Name = "chkSnapshotCameraName"
        Me.chkSnapshotCameraName.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.chkSynchSixteen)
        Me.GroupBox10.Controls.Add(Me.chkSynchNine)
        Me.GroupBox10.Controls.Add(Me.chkSynchQuad)
        Me.GroupBox10.Controls.Add(Me.chkSynchSingle)
        resources.ApplyResources(Me.GroupBox10, "GroupBox10")
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.TabStop = False
        '
        'chkSynchSixteen
        '
        resources.ApplyResources(Me.chkSynchSixteen, "chkSynchSixteen")
        Me.chkSynchSixteen.Name = "chkSynchSixteen"
        Me.chkSynchSixteen.UseVisualStyleBackColor = True
        '
        'chkSynchNine
        '
        resources.ApplyResources(Me.chkSynchNine, "chkSynchNine")
        Me.chkSynchNine.Name = "chkSynchNine"
        Me.chkSynchNine.UseVisualStyleBackColor = True
        '
        'chkSynchQuad
        '
        resources.ApplyResources(Me.chkSynchQuad, "chkSynchQuad")
        Me.chkSynchQuad.Name = "chkSynchQuad"
        Me.chkSynchQuad.UseVisualStyleBackColor = True
        '
        'chkSynchSingle
        '
        resources.ApplyResources(Me.chkSynchSingle, "chkSynchSingle")
        Me.chkSynchSingle.Name = "chkSynchSingle"
        Me.chkSynchSingle.UseVisualStyleBackColor = True
        '
        'chkUseSynchCaching
        '
        resources.ApplyResources(Me.chkUseSynchCaching, "chkUseSynchCaching")
        Me.chkUseSynchCaching.Name = "chkUseSynchCaching"
        Me.chkUseSynchCaching.UseVisualStyleBackColor = True
        '
        'cboPlayerSize
        '
        Me.cboPlayerSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPlayerSize.FormattingEnabled = True
        Me.cboPlayerSize.Items.AddRange(New Object() {resources.GetString("cboPlayerSize.Items"), resources.GetString("cboPlayerSize.Items1"), resources.GetString("cboPlayerSize.Items2"), resources.GetString("cboPlayerSize.Items3"), resources.GetString("cboPlayerSize.Items4"), resources.GetString("cboPlayerSize.Items5"), resources.GetString("cboPlayerSize.Items6"), resources.GetString("cboPlayerSize.Items7"), resources.GetString("cboPlayerSize.Items8"), resources.GetString("cboPlayerSize.Items9"), resources.GetString("cboPlayerSize.Items10"), resources.GetString("cboPlayerSize.Items11")})
        resources.ApplyResources(Me.cboPlayerSize, "cboPlayerSize")
        Me.cboPlayerSize.Name = "cboPlayerSize"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'chkDownsample
        '
        resources.ApplyResources(Me.chkDownsample, "chkDownsample")
        Me.chkDownsample.Name = "chkDownsample"
        Me.chkDownsample.UseVisualStyleBackColor = True
        '
        'tabPerformance
        '
        Me.tabPerformance.Controls.Add(Me.GroupBox11)
        Me.tabPerformance.Controls.Add(Me.grpDewarpPerformance)
        resources.ApplyResources(Me.tabPerformance, "tabPerformance")
        Me.tabPerformance.Name = "tabPerformance"
        Me.tabPerformance.UseVisualStyleBackColor = True
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.rdoReduceNever)
        Me.GroupBox11.Controls.Add(Me.Label24)
        Me.GroupBox11.Controls.Add(Me.numReduceCameras)
        Me.GroupBox11.Controls.Add(Me.rdoReduceConditional)
        Me.GroupBox11.Controls.Add(Me.rdoReduceAlways)
        Me.GroupBox11.Controls.Add(Me.Label23)
        Me.GroupBox11.Controls.Add(Me.Label22)
        Me.GroupBox11.Controls.Add(Me.cboMachineType)
        Me.GroupBox11.Controls.Add(Me.Label17)
        resources.ApplyResources(Me.GroupBox11, "GroupBox11")
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.TabStop = False
        '
        'rdoReduceNever
        '
        resources.ApplyResources(Me.rdoReduceNever, "rdoReduceNever")
        Me.rdoReduceNever.Name = "rdoReduceNever"
        Me.rdoReduceNever.UseVisualStyleBackColor = True
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'numReduceCameras
        '
        resources.ApplyResources(Me.numReduceCameras, "numReduceCameras")
        Me.numReduceCameras.Maximum = New Decimal(New Integer() {32, 0, 0, 0})
        Me.numReduceCameras.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.numReduceCameras.Name = "numReduceCameras"
        Me.numReduceCameras.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'rdoReduceConditional
        '
        resources.ApplyResources(Me.rdoReduceConditional, "rdoReduceConditional")
        Me.rdoReduceConditional.Checked = True
        Me.rdoReduceConditional.Name = "rdoReduceConditional"
        Me.rdoReduceConditional.TabStop = True
        Me.rdoReduceConditional.UseVisualStyleBackColor = True
        '
        'rdoReduceAlways
        '
        resources.ApplyResources(Me.rdoReduceAlways, "rdoReduceAlways")
        Me.rdoReduceAlways.Name = "rdoReduceAlways"
        Me.rdoReduceAlways.UseVisualStyleBackColor = True
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'cboMachineType
        '
        Me.cboMachineType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMachineType.FormattingEnabled = True
        Me.cboMachineType.Items.AddRange(New Object() {resources.GetString("cboMachineType.Items"), resources.GetString("cboMachineType.Items1"), resources.GetString("cboMachineType.Items2"), resources.GetString("cboMachineType.Items3")})
        resources.ApplyResources(Me.cboMachineType, "cboMachineType")
        Me.cboMachineType.Name = "cboMachineType"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'grpDewarpPerformance
        '
        Me.grpDewarpPerformance.Controls.Add(Me.Label18)
        Me.grpDewarpPerformance.Controls.Add(Me.tbDownsample)
        Me.grpDewarpPerformance.Controls.Add(Me.Label20)
        Me.grpDewarpPerformance.Controls.Add(Me.Label19)
        resources.ApplyResources(Me.grpDewarpPerformance, "grpDewarpPerformance")
        Me.grpDewarpPerformance.Name = "grpDewarpPerformance"
        Me.grpDewarpPerformance.TabStop = False
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'tbDownsample
        '
        resources.ApplyResources(Me.tbDownsample, "tbDownsample")
        Me.tbDownsample.BackColor = System.Drawing.Color.White
        Me.tbDownsample.LargeChange = 1
        Me.tbDownsample.Maximum = 3
        Me.tbDownsample.Name = "tbDownsample"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.rdoAWSoundFile)
        Me.GroupBox14.Controls.Add(Me.txtAWSoundFile)
        Me.GroupBox14.Controls.Add(Me.btnAwBrowse)
        Me.GroupBox14.Controls.Add(Me.rdoAWSystemBeep)
        Me.GroupBox14.Controls.Add(Me.rdoAwNoSound)
        Me.GroupBox14.Controls.Add(Me.btnAWPlay)
        Me.GroupBox14.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.GroupBox14, "GroupBox14")
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.TabStop = False
        '
        'rdoAWSoundFile
        '
        resources.ApplyResources(Me.rdoAWSoundFile, "rdoAWSoundFile")
        Me.rdoAWSoundFile.Name = "rdoAWSoundFile"
        Me.rdoAWSoundFile.UseVisualStyleBackColor = True
        '
        'txtAWSoundFile
        '
        resources.ApplyResources(Me.txtAWSoundFile, "txtAWSoundFile")
        Me.txtAWSoundFile.Name = "txtAWSoundFile"
        '
        'btnAwBrowse
        '
        resources.ApplyResources(Me.btnAwBrowse, "btnAwBrowse")
        Me.btnAwBrowse.Name = "btnAwBrowse"
        Me.btnAwBrowse.UseVisualStyleBackColor = True
        '
        'rdoAWSystemBeep
        '
        resources.ApplyResources(Me.rdoAWSystemBeep, "rdoAWSystemBeep")
        Me.rdoAWSystemBeep.Checked = True
        Me.rdoAWSystemBeep.Name = "rdoAWSystemBeep"
        Me.rdoAWSystemBeep.TabStop = True
        Me.rdoAWSystemBeep.UseVisualStyleBackColor = True
        '
        'rdoAwNoSound
        '
        resources.ApplyResources(Me.rdoAwNoSound, "rdoAwNoSound")
        Me.rdoAwNoSound.Name = "rdoAwNoSound"
        Me.rdoAwNoSound.UseVisualStyleBackColor = True
        '
        'btnAWPlay
        '
        resources.ApplyResources(Me.btnAWPlay, "btnAWPlay")
        Me.btnAWPlay.Name = "btnAWPlay"
        Me.btnAWPlay.UseVisualStyleBackColor = True
        '
        'MonitorOptions
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.Controls.Add(Me.tabMain)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnApply)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MonitorOptions"
        Me.tabMain.ResumeLayout(False)
        Me.tpGeneral.ResumeLayout(False)
        Me.tpGeneral.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.tpTools.ResumeLayout(False)
        Me.tpTools.PerformLayout()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.grpClip.ResumeLayout(False)
        Me.grpClip.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.numPtzCycleTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numCycleTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.tpLive.ResumeLayout(False)
        Me.tpLive.PerformLayout()
        CType(Me.numForceRecMinutes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numDuration, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbRulesMgr.ResumeLayout(False)
        Me.gbRulesMgr.PerformLayout()
        CType(Me.numTour, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpAudio.ResumeLayout(False)
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.tpStartup.ResumeLayout(False)
        Me.tpStartup.PerformLayout()
        CType(Me.numEventCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.tpPlayback.ResumeLayout(False)
        Me.tpPlayback.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.tabPerformance.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        CType(Me.numReduceCameras, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpDewarpPerformance.ResumeLayout(False)
        Me.grpDewarpPerformance.PerformLayout()
        CType(Me.tbDownsample, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.ResumeLayout(False)

    End Sub


End Class
