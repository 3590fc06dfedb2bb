<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ServerStatusUIEx
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ServerStatusUIEx))
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnRefresh = New System.Windows.Forms.Button
        Me.tabMain = New System.Windows.Forms.TabControl
        Me.tabStats = New System.Windows.Forms.TabPage
        Me.Label8 = New System.Windows.Forms.Label
        Me.lvOverview = New System.Windows.Forms.ListView
        Me.clmServer = New System.Windows.Forms.ColumnHeader
        Me.clmVersion = New System.Windows.Forms.ColumnHeader
        Me.clmIpAddress = New System.Windows.Forms.ColumnHeader
        Me.clmSerialNo = New System.Windows.Forms.ColumnHeader
        Me.clmMaxCameras = New System.Windows.Forms.ColumnHeader
        Me.clmAvailableCameras = New System.Windows.Forms.ColumnHeader
        Me.clmUsedCameras = New System.Windows.Forms.ColumnHeader
        Me.tabServerStatus = New System.Windows.Forms.TabPage
        Me.lvServerStatus = New System.Windows.Forms.ListView
        Me.clmServerName = New System.Windows.Forms.ColumnHeader
        Me.clmProcessor = New System.Windows.Forms.ColumnHeader
        Me.clmMemory = New System.Windows.Forms.ColumnHeader
        Me.clmTotalMemory = New System.Windows.Forms.ColumnHeader
        Me.clmData = New System.Windows.Forms.ColumnHeader
        Me.tabLive = New System.Windows.Forms.TabPage
        Me.btnReboot = New System.Windows.Forms.Button
        Me.lvStatus = New System.Windows.Forms.ListView
        Me.clmName = New System.Windows.Forms.ColumnHeader
        Me.clmCamIP = New System.Windows.Forms.ColumnHeader
        Me.clmLastGet = New System.Windows.Forms.ColumnHeader
        Me.clmLastWrite = New System.Windows.Forms.ColumnHeader
        Me.clmResolution = New System.Windows.Forms.ColumnHeader
        Me.clmFrameRate = New System.Windows.Forms.ColumnHeader
        Me.clmBW = New System.Windows.Forms.ColumnHeader
        Me.clmFrameSize = New System.Windows.Forms.ColumnHeader
        Me.clmFourCC = New System.Windows.Forms.ColumnHeader
        Me.clmMD = New System.Windows.Forms.ColumnHeader
        Me.clmCamServer = New System.Windows.Forms.ColumnHeader
        Me.clmManufacturer = New System.Windows.Forms.ColumnHeader
        Me.clmModel = New System.Windows.Forms.ColumnHeader
        Me.clmReboot = New System.Windows.Forms.ColumnHeader
        Me.cboTypes = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.tabStorage = New System.Windows.Forms.TabPage
        Me.cboServer = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnRefreshStorage = New System.Windows.Forms.Button
        Me.lvStorage = New System.Windows.Forms.ListView
        Me.clmStorCameraName = New System.Windows.Forms.ColumnHeader
        Me.clmDays = New System.Windows.Forms.ColumnHeader
        Me.clmStorageUsed = New System.Windows.Forms.ColumnHeader
        Me.clmServerFolder = New System.Windows.Forms.ColumnHeader
        Me.tabAvailability = New System.Windows.Forms.TabPage
        Me.btnLoadLicense = New System.Windows.Forms.Button
        Me.lvAvailability = New System.Windows.Forms.ListView
        Me.clmLicServerName = New System.Windows.Forms.ColumnHeader
        Me.clmAvailability = New System.Windows.Forms.ColumnHeader
        Me.clmUpTime = New System.Windows.Forms.ColumnHeader
        Me.clmDownTime = New System.Windows.Forms.ColumnHeader
        Me.clmFailures = New System.Windows.Forms.ColumnHeader
        Me.tabUsers = New System.Windows.Forms.TabPage
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnRefreshUsers = New System.Windows.Forms.Button
        Me.lvUsers = New System.Windows.Forms.ListView
        Me.clmUserName = New System.Windows.Forms.ColumnHeader
        Me.clmServers = New System.Windows.Forms.ColumnHeader
        Me.clmUserReboot = New System.Windows.Forms.ColumnHeader
        Me.tmrStatus = New System.Windows.Forms.Timer(Me.components)
        Me.chkUpdateStatus = New System.Windows.Forms.CheckBox
        Me.btnReport = New System.Windows.Forms.Button
        Me.cmnuReboot = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuRebootUser = New System.Windows.Forms.ToolStripMenuItem
        Me.tabMain.SuspendLayout()
        Me.tabStats.SuspendLayout()
        Me.tabServerStatus.SuspendLayout()
        Me.tabLive.SuspendLayout()
        Me.tabStorage.SuspendLayout()
        Me.tabAvailability.SuspendLayout()
        Me.tabUsers.SuspendLayout()
        Me.cmnuReboot.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnRefresh
        '
        resources.ApplyResources(Me.btnRefresh, "btnRefresh")
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'tabMain
        '
        resources.ApplyResources(Me.tabMain, "tabMain")
        Me.tabMain.Controls.Add(Me.tabStats)
        Me.tabMain.Controls.Add(Me.tabServerStatus)
        Me.tabMain.Controls.Add(Me.tabLive)
        Me.tabMain.Controls.Add(Me.tabStorage)
        Me.tabMain.Controls.Add(Me.tabAvailability)
        Me.tabMain.Controls.Add(Me.tabUsers)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        '
        'tabStats
        '
        Me.tabStats.Controls.Add(Me.Label8)
        Me.tabStats.Controls.Add(Me.lvOverview)
        resources.ApplyResources(Me.tabStats, "tabStats")
        Me.tabStats.Name = "tabStats"
        Me.tabStats.UseVisualStyleBackColor = True
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'lvOverview
        '
        resources.ApplyResources(Me.lvOverview, "lvOverview")
        Me.lvOverview.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmServer, Me.clmVersion, Me.clmIpAddress, Me.clmSerialNo, Me.clmMaxCameras, Me.clmAvailableCameras, Me.clmUsedCameras})
        Me.lvOverview.FullRowSelect = True
        Me.lvOverview.GridLines = True
        Me.lvOverview.Name = "lvOverview"
        Me.lvOverview.UseCompatibleStateImageBehavior = False
        Me.lvOverview.View = System.Windows.Forms.View.Details
        '
        'clmServer
        '
        resources.ApplyResources(Me.clmServer, "clmServer")
        '
        'clmVersion
        '
        resources.ApplyResources(Me.clmVersion, "clmVersion")
        '
        'clmIpAddress
        '
        resources.ApplyResources(Me.clmIpAddress, "clmIpAddress")
        '
        'clmSerialNo
        '
        resources.ApplyResources(Me.clmSerialNo, "clmSerialNo")
        '
        'clmMaxCameras
        '
        resources.ApplyResources(Me.clmMaxCameras, "clmMaxCameras")
        '
        'clmAvailableCameras
        '
        resources.ApplyResources(Me.clmAvailableCameras, "clmAvailableCameras")
        '
        'clmUsedCameras
        '
        resources.ApplyResources(Me.clmUsedCameras, "clmUsedCameras")
        '
        'tabServerStatus
        '
        Me.tabServerStatus.Controls.Add(Me.lvServerStatus)
        resources.ApplyResources(Me.tabServerStatus, "tabServerStatus")
        Me.tabServerStatus.Name = "tabServerStatus"
        Me.tabServerStatus.UseVisualStyleBackColor = True
        '
        'lvServerStatus
        '
        resources.ApplyResources(Me.lvServerStatus, "lvServerStatus")
        Me.lvServerStatus.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmServerName, Me.clmProcessor, Me.clmMemory, Me.clmTotalMemory, Me.clmData})
        Me.lvServerStatus.FullRowSelect = True
        Me.lvServerStatus.GridLines = True
        Me.lvServerStatus.Name = "lvServerStatus"
        Me.lvServerStatus.UseCompatibleStateImageBehavior = False
        Me.lvServerStatus.View = System.Windows.Forms.View.Details
        '
        'clmServerName
        '
        resources.ApplyResources(Me.clmServerName, "clmServerName")
        '
        'clmProcessor
        '
        resources.ApplyResources(Me.clmProcessor, "clmProcessor")
        '
        'clmMemory
        '
        resources.ApplyResources(Me.clmMemory, "clmMemory")
        '
        'clmTotalMemory
        '
        resources.ApplyResources(Me.clmTotalMemory, "clmTotalMemory")
        '
        'clmData
        '
        resources.ApplyResources(Me.clmData, "clmData")
        '
        'tabLive
        '
        Me.tabLive.Controls.Add(Me.btnReboot)
        Me.tabLive.Controls.Add(Me.lvStatus)
        Me.tabLive.Controls.Add(Me.cboTypes)
        Me.tabLive.Controls.Add(Me.Label9)
        Me.tabLive.Controls.Add(Me.btnRefresh)
        resources.ApplyResources(Me.tabLive, "tabLive")
        Me.tabLive.Name = "tabLive"
        Me.tabLive.UseVisualStyleBackColor = True
        '
        'btnReboot
        '
        resources.ApplyResources(Me.btnReboot, "btnReboot")
        Me.btnReboot.Name = "btnReboot"
        Me.btnReboot.UseVisualStyleBackColor = True
        '
        'lvStatus
        '
        Me.lvStatus.AllowColumnReorder = True
        resources.ApplyResources(Me.lvStatus, "lvStatus")
        Me.lvStatus.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmName, Me.clmCamIP, Me.clmLastGet, Me.clmLastWrite, Me.clmResolution, Me.clmFrameRate, Me.clmBW, Me.clmFrameSize, Me.clmFourCC, Me.clmMD, Me.clmCamServer, Me.clmManufacturer, Me.clmModel, Me.clmReboot})
        Me.lvStatus.FullRowSelect = True
        Me.lvStatus.GridLines = True
        Me.lvStatus.Name = "lvStatus"
        Me.lvStatus.UseCompatibleStateImageBehavior = False
        Me.lvStatus.View = System.Windows.Forms.View.Details
        '
        'clmName
        '
        resources.ApplyResources(Me.clmName, "clmName")
        '
        'clmCamIP
        '
        resources.ApplyResources(Me.clmCamIP, "clmCamIP")
        '
        'clmLastGet
        '
        resources.ApplyResources(Me.clmLastGet, "clmLastGet")
        '
        'clmLastWrite
        '
        resources.ApplyResources(Me.clmLastWrite, "clmLastWrite")
        '
        'clmResolution
        '
        resources.ApplyResources(Me.clmResolution, "clmResolution")
        '
        'clmFrameRate
        '
        resources.ApplyResources(Me.clmFrameRate, "clmFrameRate")
        '
        'clmBW
        '
        resources.ApplyResources(Me.clmBW, "clmBW")
        '
        'clmFrameSize
        '
        resources.ApplyResources(Me.clmFrameSize, "clmFrameSize")
        '
        'clmFourCC
        '
        resources.ApplyResources(Me.clmFourCC, "clmFourCC")
        '
        'clmMD
        '
        resources.ApplyResources(Me.clmMD, "clmMD")
        '
        'clmCamServer
        '
        resources.ApplyResources(Me.clmCamServer, "clmCamServer")
        '
        'clmManufacturer
        '
        resources.ApplyResources(Me.clmManufacturer, "clmManufacturer")
        '
        'clmModel
        '
        resources.ApplyResources(Me.clmModel, "clmModel")
        '
        'clmReboot
        '
        resources.ApplyResources(Me.clmReboot, "clmReboot")
        '
        'cboTypes
        '
        Me.cboTypes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTypes.FormattingEnabled = True
        Me.cboTypes.Items.AddRange(New Object() {resources.GetString("cboTypes.Items")})
        resources.ApplyResources(Me.cboTypes, "cboTypes")
        Me.cboTypes.Name = "cboTypes"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'tabStorage
        '
        Me.tabStorage.Controls.Add(Me.cboServer)
        Me.tabStorage.Controls.Add(Me.Label3)
        Me.tabStorage.Controls.Add(Me.btnRefreshStorage)
        Me.tabStorage.Controls.Add(Me.lvStorage)
        resources.ApplyResources(Me.tabStorage, "tabStorage")
        Me.tabStorage.Name = "tabStorage"
        Me.tabStorage.UseVisualStyleBackColor = True
        '
        'cboServer
        '
        Me.cboServer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboServer.FormattingEnabled = True
        Me.cboServer.Items.AddRange(New Object() {resources.GetString("cboServer.Items")})
        resources.ApplyResources(Me.cboServer, "cboServer")
        Me.cboServer.Name = "cboServer"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'btnRefreshStorage
        '
        resources.ApplyResources(Me.btnRefreshStorage, "btnRefreshStorage")
        Me.btnRefreshStorage.Name = "btnRefreshStorage"
        Me.btnRefreshStorage.UseVisualStyleBackColor = True
        '
        'lvStorage
        '
        resources.ApplyResources(Me.lvStorage, "lvStorage")
        Me.lvStorage.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmStorCameraName, Me.clmDays, Me.clmStorageUsed, Me.clmServerFolder})
        Me.lvStorage.FullRowSelect = True
        Me.lvStorage.GridLines = True
        Me.lvStorage.Name = "lvStorage"
        Me.lvStorage.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvStorage.UseCompatibleStateImageBehavior = False
        Me.lvStorage.View = System.Windows.Forms.View.Details
        '
        'clmStorCameraName
        '
        resources.ApplyResources(Me.clmStorCameraName, "clmStorCameraName")
        '
        'clmDays
        '
        resources.ApplyResources(Me.clmDays, "clmDays")
        '
        'clmStorageUsed
        '
        resources.ApplyResources(Me.clmStorageUsed, "clmStorageUsed")
        '
        'clmServerFolder
        '
        resources.ApplyResources(Me.clmServerFolder, "clmServerFolder")
        '
        'tabAvailability
        '
        Me.tabAvailability.Controls.Add(Me.btnLoadLicense)
        Me.tabAvailability.Controls.Add(Me.lvAvailability)
        resources.ApplyResources(Me.tabAvailability, "tabAvailability")
        Me.tabAvailability.Name = "tabAvailability"
        Me.tabAvailability.UseVisualStyleBackColor = True
        '
        'btnLoadLicense
        '
        resources.ApplyResources(Me.btnLoadLicense, "btnLoadLicense")
        Me.btnLoadLicense.Name = "btnLoadLicense"
        Me.btnLoadLicense.UseVisualStyleBackColor = True
        '
        'lvAvailability
        '
        resources.ApplyResources(Me.lvAvailability, "lvAvailability")
        Me.lvAvailability.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmLicServerName, Me.clmAvailability, Me.clmUpTime, Me.clmDownTime, Me.clmFailures})
        Me.lvAvailability.FullRowSelect = True
        Me.lvAvailability.GridLines = True
        Me.lvAvailability.Name = "lvAvailability"
        Me.lvAvailability.UseCompatibleStateImageBehavior = False
        Me.lvAvailability.View = System.Windows.Forms.View.Details
        '
        'clmLicServerName
        '
        resources.ApplyResources(Me.clmLicServerName, "clmLicServerName")
        '
        'clmAvailability
        '
        resources.ApplyResources(Me.clmAvailability, "clmAvailability")
        '
        'clmUpTime
        '
        resources.ApplyResources(Me.clmUpTime, "clmUpTime")
        '
        'clmDownTime
        '
        resources.ApplyResources(Me.clmDownTime, "clmDownTime")
        '
        'clmFailures
        '
        resources.ApplyResources(Me.clmFailures, "clmFailures")
        '
        'tabUsers
        '
        Me.tabUsers.Controls.Add(Me.Label2)
        Me.tabUsers.Controls.Add(Me.btnRefreshUsers)
        Me.tabUsers.Controls.Add(Me.lvUsers)
        resources.ApplyResources(Me.tabUsers, "tabUsers")
        Me.tabUsers.Name = "tabUsers"
        Me.tabUsers.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'btnRefreshUsers
        '
        resources.ApplyResources(Me.btnRefreshUsers, "btnRefreshUsers")
        Me.btnRefreshUsers.Name = "btnRefreshUsers"
        Me.btnRefreshUsers.UseVisualStyleBackColor = True
        '
        'lvUsers
        '
        resources.ApplyResources(Me.lvUsers, "lvUsers")
        Me.lvUsers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmUserName, Me.clmServers, Me.clmUserReboot})
        Me.lvUsers.FullRowSelect = True
        Me.lvUsers.GridLines = True
        Me.lvUsers.Name = "lvUsers"
        Me.lvUsers.UseCompatibleStateImageBehavior = False
        Me.lvUsers.View = System.Windows.Forms.View.Details
        '
        'clmUserName
        '
        resources.ApplyResources(Me.clmUserName, "clmUserName")
        '
        'clmServers
        '
        resources.ApplyResources(Me.clmServers, "clmServers")
        '
        'clmUserReboot
        '
        resources.ApplyResources(Me.clmUserReboot, "clmUserReboot")
        '
        'tmrStatus
        '
        Me.tmrStatus.Enabled = True
        Me.tmrStatus.Interval = 500
        '
        'chkUpdateStatus
        '
        resources.ApplyResources(Me.chkUpdateStatus, "chkUpdateStatus")
        Me.chkUpdateStatus.Name = "chkUpdateStatus"
        Me.chkUpdateStatus.UseVisualStyleBackColor = True
        '
        'btnReport
        '
        resources.ApplyResources(Me.btnReport, "btnReport")
        Me.btnReport.Name = "btnReport"
        Me.btnReport.UseVisualStyleBackColor = True
        '
        'cmnuReboot
        '
        Me.cmnuReboot.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuRebootUser})
        Me.cmnuReboot.Name = "cmnuReboot"
        resources.ApplyResources(Me.cmnuReboot, "cmnuReboot")
        '
        'cmnuRebootUser
        '
        Me.cmnuRebootUser.Name = "cmnuRebootUser"
        resources.ApplyResources(Me.cmnuRebootUser, "cmnuRebootUser")
        '
        'ServerStatusUIEx
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.Controls.Add(Me.btnReport)
        Me.Controls.Add(Me.chkUpdateStatus)
        Me.Controls.Add(Me.tabMain)
        Me.Controls.Add(Me.btnOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ServerStatusUIEx"
        Me.tabMain.ResumeLayout(False)
        Me.tabStats.ResumeLayout(False)
        Me.tabStats.PerformLayout()
        Me.tabServerStatus.ResumeLayout(False)
        Me.tabLive.ResumeLayout(False)
        Me.tabStorage.ResumeLayout(False)
        Me.tabAvailability.ResumeLayout(False)
        Me.tabUsers.ResumeLayout(False)
        Me.tabUsers.PerformLayout()
        Me.cmnuReboot.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents tabStats As System.Windows.Forms.TabPage
    Friend WithEvents tabLive As System.Windows.Forms.TabPage
    Friend WithEvents tabStorage As System.Windows.Forms.TabPage
    Friend WithEvents tabAvailability As System.Windows.Forms.TabPage
    Friend WithEvents lvOverview As System.Windows.Forms.ListView
    Friend WithEvents clmServer As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmVersion As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmIpAddress As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvAvailability As System.Windows.Forms.ListView
    Friend WithEvents clmLicServerName As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmAvailability As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmUpTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmDownTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmFailures As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnLoadLicense As System.Windows.Forms.Button
    Friend WithEvents lvStorage As System.Windows.Forms.ListView
    Friend WithEvents clmStorCameraName As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmDays As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmStorageUsed As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cboTypes As System.Windows.Forms.ComboBox
    Friend WithEvents tabUsers As System.Windows.Forms.TabPage
    Friend WithEvents btnRefreshStorage As System.Windows.Forms.Button
    Friend WithEvents lvStatus As System.Windows.Forms.ListView
    Friend WithEvents clmName As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmLastWrite As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmLastGet As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvUsers As System.Windows.Forms.ListView
    Friend WithEvents btnRefreshUsers As System.Windows.Forms.Button
    Friend WithEvents tmrStatus As System.Windows.Forms.Timer
    Friend WithEvents chkUpdateStatus As System.Windows.Forms.CheckBox
    Friend WithEvents tabServerStatus As System.Windows.Forms.TabPage
    Friend WithEvents lvServerStatus As System.Windows.Forms.ListView
    Friend WithEvents clmServerName As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmProcessor As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmMemory As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmResolution As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmFrameRate As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmBW As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmUserName As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmServers As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents clmTotalMemory As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmFrameSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmFourCC As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmServerFolder As System.Windows.Forms.ColumnHeader
    Friend WithEvents cboServer As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents clmMD As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnReport As System.Windows.Forms.Button
    Friend WithEvents clmCamIP As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmCamServer As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmManufacturer As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmModel As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmReboot As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnReboot As System.Windows.Forms.Button
    Friend WithEvents clmData As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmSerialNo As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmMaxCameras As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmAvailableCameras As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmUsedCameras As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmUserReboot As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmnuReboot As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuRebootUser As System.Windows.Forms.ToolStripMenuItem
End Class
