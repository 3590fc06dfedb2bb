<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AccessConfiguration
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AccessConfiguration))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.grpOptions = New System.Windows.Forms.GroupBox()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.chkLogEvents = New System.Windows.Forms.CheckBox()
        Me.chkAlarmLog = New System.Windows.Forms.CheckBox()
        Me.chkMSAlarms = New System.Windows.Forms.CheckBox()
        Me.chkMSEntries = New System.Windows.Forms.CheckBox()
        Me.pnlAlarmInterval = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.numAlarms = New System.Windows.Forms.NumericUpDown()
        Me.pnlEventInterval = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.numEvents = New System.Windows.Forms.NumericUpDown()
        Me.dgDoors = New System.Windows.Forms.DataGridView()
        Me.clmDeviceAddressID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDescription = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmServer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmCamera = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ServerID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmCameraID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnImport = New System.Windows.Forms.Button()
        Me.btnProperties = New System.Windows.Forms.Button()
        Me.chkEnable = New System.Windows.Forms.CheckBox()
        Me.lblNotSupported = New System.Windows.Forms.Label()
        Me.lblAccessControlType = New System.Windows.Forms.Label()
        Me.cboxAccCtrlType = New System.Windows.Forms.ComboBox()
        Me.btnDeleteAllDoors = New System.Windows.Forms.Button()
        Me.btnDeleteDoor = New System.Windows.Forms.Button()
        Me.grpDoors = New System.Windows.Forms.GroupBox()
        Me.pnlType = New System.Windows.Forms.Panel()
        Me.pnlMain = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnlNotSupported = New System.Windows.Forms.Panel()
        Me.pnlAccessControl = New System.Windows.Forms.FlowLayoutPanel()
        Me.grpConnectionInfo = New System.Windows.Forms.GroupBox()
        Me.btnTestConnection = New System.Windows.Forms.Button()
        Me.txtPassword = New Elvivex.UI.LabeledTextbox()
        Me.txtUser = New Elvivex.UI.LabeledTextbox()
        Me.txtPort = New Elvivex.UI.LabeledTextbox()
        Me.txtServer = New Elvivex.UI.LabeledTextbox()
        Me.grpConnectionString = New System.Windows.Forms.GroupBox()
        Me.txtConnectionString = New Elvivex.UI.LabeledTextbox()
        Me.grpPhoto = New System.Windows.Forms.GroupBox()
        Me.txtPhotoPath = New Elvivex.UI.LabeledTextbox()
        Me.btnBrowsePhotoFolder = New System.Windows.Forms.Button()
        Me.txtPhotoPassword = New Elvivex.UI.LabeledTextbox()
        Me.txtPhotoUser = New Elvivex.UI.LabeledTextbox()
        Me.grpAdditionalInfo = New System.Windows.Forms.GroupBox()
        Me.txtAPIKey = New Elvivex.UI.LabeledTextbox()
        Me.txtEventPort = New Elvivex.UI.LabeledTextbox()
        Me.txtSiteId = New Elvivex.UI.LabeledTextbox()
        Me.btnTestConnectionString = New System.Windows.Forms.Button()
        Me.grpOptions.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.pnlAlarmInterval.SuspendLayout()
        CType(Me.numAlarms, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlEventInterval.SuspendLayout()
        CType(Me.numEvents, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgDoors, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDoors.SuspendLayout()
        Me.pnlType.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnlNotSupported.SuspendLayout()
        Me.pnlAccessControl.SuspendLayout()
        Me.grpConnectionInfo.SuspendLayout()
        Me.grpConnectionString.SuspendLayout()
        Me.grpPhoto.SuspendLayout()
        Me.grpAdditionalInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpOptions
        '
        Me.grpOptions.Controls.Add(Me.FlowLayoutPanel1)
        Me.grpOptions.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.grpOptions, "grpOptions")
        Me.grpOptions.Name = "grpOptions"
        Me.grpOptions.TabStop = False
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.chkLogEvents)
        Me.FlowLayoutPanel1.Controls.Add(Me.chkAlarmLog)
        Me.FlowLayoutPanel1.Controls.Add(Me.chkMSAlarms)
        Me.FlowLayoutPanel1.Controls.Add(Me.chkMSEntries)
        Me.FlowLayoutPanel1.Controls.Add(Me.pnlAlarmInterval)
        Me.FlowLayoutPanel1.Controls.Add(Me.pnlEventInterval)
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'chkLogEvents
        '
        resources.ApplyResources(Me.chkLogEvents, "chkLogEvents")
        Me.chkLogEvents.Name = "chkLogEvents"
        Me.chkLogEvents.UseVisualStyleBackColor = True
        '
        'chkAlarmLog
        '
        resources.ApplyResources(Me.chkAlarmLog, "chkAlarmLog")
        Me.chkAlarmLog.Name = "chkAlarmLog"
        Me.chkAlarmLog.UseVisualStyleBackColor = True
        '
        'chkMSAlarms
        '
        resources.ApplyResources(Me.chkMSAlarms, "chkMSAlarms")
        Me.chkMSAlarms.Name = "chkMSAlarms"
        Me.chkMSAlarms.UseVisualStyleBackColor = True
        '
        'chkMSEntries
        '
        resources.ApplyResources(Me.chkMSEntries, "chkMSEntries")
        Me.chkMSEntries.Name = "chkMSEntries"
        Me.chkMSEntries.UseVisualStyleBackColor = True
        '
        'pnlAlarmInterval
        '
        Me.pnlAlarmInterval.Controls.Add(Me.Label3)
        Me.pnlAlarmInterval.Controls.Add(Me.Label4)
        Me.pnlAlarmInterval.Controls.Add(Me.numAlarms)
        resources.ApplyResources(Me.pnlAlarmInterval, "pnlAlarmInterval")
        Me.pnlAlarmInterval.Name = "pnlAlarmInterval"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'numAlarms
        '
        resources.ApplyResources(Me.numAlarms, "numAlarms")
        Me.numAlarms.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numAlarms.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numAlarms.Name = "numAlarms"
        Me.numAlarms.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'pnlEventInterval
        '
        Me.pnlEventInterval.Controls.Add(Me.Label6)
        Me.pnlEventInterval.Controls.Add(Me.Label5)
        Me.pnlEventInterval.Controls.Add(Me.numEvents)
        resources.ApplyResources(Me.pnlEventInterval, "pnlEventInterval")
        Me.pnlEventInterval.Name = "pnlEventInterval"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'numEvents
        '
        resources.ApplyResources(Me.numEvents, "numEvents")
        Me.numEvents.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numEvents.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numEvents.Name = "numEvents"
        Me.numEvents.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'dgDoors
        '
        Me.dgDoors.AllowUserToAddRows = False
        Me.dgDoors.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(247, Byte), Integer))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(148, Byte), Integer), CType(CType(160, Byte), Integer))
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(225, Byte), Integer))
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.dgDoors.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        resources.ApplyResources(Me.dgDoors, "dgDoors")
        Me.dgDoors.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgDoors.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgDoors.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmDeviceAddressID, Me.clmDescription, Me.clmServer, Me.clmCamera, Me.ServerID, Me.clmCameraID})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(225, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgDoors.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgDoors.MultiSelect = False
        Me.dgDoors.Name = "dgDoors"
        Me.dgDoors.ReadOnly = True
        Me.dgDoors.RowHeadersVisible = False
        Me.dgDoors.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'clmDeviceAddressID
        '
        Me.clmDeviceAddressID.FillWeight = 50.0!
        resources.ApplyResources(Me.clmDeviceAddressID, "clmDeviceAddressID")
        Me.clmDeviceAddressID.Name = "clmDeviceAddressID"
        Me.clmDeviceAddressID.ReadOnly = True
        '
        'clmDescription
        '
        Me.clmDescription.FillWeight = 125.0!
        resources.ApplyResources(Me.clmDescription, "clmDescription")
        Me.clmDescription.Name = "clmDescription"
        Me.clmDescription.ReadOnly = True
        '
        'clmServer
        '
        resources.ApplyResources(Me.clmServer, "clmServer")
        Me.clmServer.Name = "clmServer"
        Me.clmServer.ReadOnly = True
        '
        'clmCamera
        '
        resources.ApplyResources(Me.clmCamera, "clmCamera")
        Me.clmCamera.Name = "clmCamera"
        Me.clmCamera.ReadOnly = True
        '
        'ServerID
        '
        resources.ApplyResources(Me.ServerID, "ServerID")
        Me.ServerID.Name = "ServerID"
        Me.ServerID.ReadOnly = True
        '
        'clmCameraID
        '
        resources.ApplyResources(Me.clmCameraID, "clmCameraID")
        Me.clmCameraID.Name = "clmCameraID"
        Me.clmCameraID.ReadOnly = True
        '
        'btnImport
        '
        resources.ApplyResources(Me.btnImport, "btnImport")
        Me.btnImport.Name = "btnImport"
        Me.btnImport.UseVisualStyleBackColor = True
        '
        'btnProperties
        '
        resources.ApplyResources(Me.btnProperties, "btnProperties")
        Me.btnProperties.Name = "btnProperties"
        Me.btnProperties.UseVisualStyleBackColor = True
        '
        'chkEnable
        '
        resources.ApplyResources(Me.chkEnable, "chkEnable")
        Me.chkEnable.Name = "chkEnable"
        Me.chkEnable.UseVisualStyleBackColor = True
        '
        'lblNotSupported
        '
        resources.ApplyResources(Me.lblNotSupported, "lblNotSupported")
        Me.lblNotSupported.Name = "lblNotSupported"
        '
        'lblAccessControlType
        '
        resources.ApplyResources(Me.lblAccessControlType, "lblAccessControlType")
        Me.lblAccessControlType.Name = "lblAccessControlType"
        '
        'cboxAccCtrlType
        '
        Me.cboxAccCtrlType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboxAccCtrlType.FormattingEnabled = True
        resources.ApplyResources(Me.cboxAccCtrlType, "cboxAccCtrlType")
        Me.cboxAccCtrlType.Name = "cboxAccCtrlType"
        '
        'btnDeleteAllDoors
        '
        resources.ApplyResources(Me.btnDeleteAllDoors, "btnDeleteAllDoors")
        Me.btnDeleteAllDoors.Name = "btnDeleteAllDoors"
        Me.btnDeleteAllDoors.UseVisualStyleBackColor = True
        '
        'btnDeleteDoor
        '
        resources.ApplyResources(Me.btnDeleteDoor, "btnDeleteDoor")
        Me.btnDeleteDoor.Name = "btnDeleteDoor"
        Me.btnDeleteDoor.UseVisualStyleBackColor = True
        '
        'grpDoors
        '
        Me.grpDoors.Controls.Add(Me.btnDeleteAllDoors)
        Me.grpDoors.Controls.Add(Me.dgDoors)
        Me.grpDoors.Controls.Add(Me.btnProperties)
        Me.grpDoors.Controls.Add(Me.btnImport)
        Me.grpDoors.Controls.Add(Me.btnDeleteDoor)
        Me.grpDoors.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.grpDoors, "grpDoors")
        Me.grpDoors.Name = "grpDoors"
        Me.grpDoors.TabStop = False
        '
        'pnlType
        '
        Me.pnlType.Controls.Add(Me.chkEnable)
        Me.pnlType.Controls.Add(Me.cboxAccCtrlType)
        Me.pnlType.Controls.Add(Me.lblAccessControlType)
        resources.ApplyResources(Me.pnlType, "pnlType")
        Me.pnlType.Name = "pnlType"
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.pnlNotSupported)
        Me.pnlMain.Controls.Add(Me.pnlAccessControl)
        resources.ApplyResources(Me.pnlMain, "pnlMain")
        Me.pnlMain.Name = "pnlMain"
        '
        'pnlNotSupported
        '
        Me.pnlNotSupported.Controls.Add(Me.lblNotSupported)
        resources.ApplyResources(Me.pnlNotSupported, "pnlNotSupported")
        Me.pnlNotSupported.Name = "pnlNotSupported"
        '
        'pnlAccessControl
        '
        resources.ApplyResources(Me.pnlAccessControl, "pnlAccessControl")
        Me.pnlAccessControl.Controls.Add(Me.pnlType)
        Me.pnlAccessControl.Controls.Add(Me.grpConnectionInfo)
        Me.pnlAccessControl.Controls.Add(Me.grpConnectionString)
        Me.pnlAccessControl.Controls.Add(Me.grpPhoto)
        Me.pnlAccessControl.Controls.Add(Me.grpAdditionalInfo)
        Me.pnlAccessControl.Controls.Add(Me.grpOptions)
        Me.pnlAccessControl.Controls.Add(Me.grpDoors)
        Me.pnlAccessControl.Name = "pnlAccessControl"
        '
        'grpConnectionInfo
        '
        Me.grpConnectionInfo.Controls.Add(Me.btnTestConnection)
        Me.grpConnectionInfo.Controls.Add(Me.txtPassword)
        Me.grpConnectionInfo.Controls.Add(Me.txtUser)
        Me.grpConnectionInfo.Controls.Add(Me.txtPort)
        Me.grpConnectionInfo.Controls.Add(Me.txtServer)
        resources.ApplyResources(Me.grpConnectionInfo, "grpConnectionInfo")
        Me.grpConnectionInfo.Name = "grpConnectionInfo"
        Me.grpConnectionInfo.TabStop = False
        '
        'btnTestConnection
        '
        resources.ApplyResources(Me.btnTestConnection, "btnTestConnection")
        Me.btnTestConnection.Name = "btnTestConnection"
        Me.btnTestConnection.UseVisualStyleBackColor = True
        '
        'txtPassword
        '
        Me.txtPassword.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.txtPassword, "txtPassword")
        Me.txtPassword.LabelText = "Password"
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        '
        'txtUser
        '
        Me.txtUser.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.txtUser, "txtUser")
        Me.txtUser.LabelText = "User"
        Me.txtUser.Name = "txtUser"
        Me.txtUser.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        '
        'txtPort
        '
        Me.txtPort.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.txtPort, "txtPort")
        Me.txtPort.LabelText = "Port"
        Me.txtPort.Name = "txtPort"
        Me.txtPort.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        '
        'txtServer
        '
        Me.txtServer.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.txtServer, "txtServer")
        Me.txtServer.LabelText = "Server"
        Me.txtServer.Name = "txtServer"
        Me.txtServer.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        '
        'grpConnectionString
        '
        Me.grpConnectionString.Controls.Add(Me.txtConnectionString)
        Me.grpConnectionString.Controls.Add(Me.btnTestConnectionString)
        resources.ApplyResources(Me.grpConnectionString, "grpConnectionString")
        Me.grpConnectionString.Name = "grpConnectionString"
        Me.grpConnectionString.TabStop = False
        '
        'txtConnectionString
        '
        Me.txtConnectionString.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.txtConnectionString, "txtConnectionString")
        Me.txtConnectionString.LabelText = "Connection String"
        Me.txtConnectionString.Name = "txtConnectionString"
        Me.txtConnectionString.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        '
        'grpPhoto
        '
        Me.grpPhoto.Controls.Add(Me.txtPhotoPath)
        Me.grpPhoto.Controls.Add(Me.btnBrowsePhotoFolder)
        Me.grpPhoto.Controls.Add(Me.txtPhotoPassword)
        Me.grpPhoto.Controls.Add(Me.txtPhotoUser)
        resources.ApplyResources(Me.grpPhoto, "grpPhoto")
        Me.grpPhoto.Name = "grpPhoto"
        Me.grpPhoto.TabStop = False
        '
        'txtPhotoPath
        '
        Me.txtPhotoPath.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.txtPhotoPath, "txtPhotoPath")
        Me.txtPhotoPath.LabelText = "Image Folder"
        Me.txtPhotoPath.Name = "txtPhotoPath"
        Me.txtPhotoPath.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        '
        'btnBrowsePhotoFolder
        '
        resources.ApplyResources(Me.btnBrowsePhotoFolder, "btnBrowsePhotoFolder")
        Me.btnBrowsePhotoFolder.Name = "btnBrowsePhotoFolder"
        Me.btnBrowsePhotoFolder.UseVisualStyleBackColor = True
        '
        'txtPhotoPassword
        '
        Me.txtPhotoPassword.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.txtPhotoPassword, "txtPhotoPassword")
        Me.txtPhotoPassword.LabelText = "Password"
        Me.txtPhotoPassword.Name = "txtPhotoPassword"
        Me.txtPhotoPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        '
        'txtPhotoUser
        '
        Me.txtPhotoUser.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.txtPhotoUser, "txtPhotoUser")
        Me.txtPhotoUser.LabelText = "User"
        Me.txtPhotoUser.Name = "txtPhotoUser"
        Me.txtPhotoUser.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        '
        'grpAdditionalInfo
        '
        Me.grpAdditionalInfo.Controls.Add(Me.txtAPIKey)
        Me.grpAdditionalInfo.Controls.Add(Me.txtEventPort)
        Me.grpAdditionalInfo.Controls.Add(Me.txtSiteId)
        resources.ApplyResources(Me.grpAdditionalInfo, "grpAdditionalInfo")
        Me.grpAdditionalInfo.Name = "grpAdditionalInfo"
        Me.grpAdditionalInfo.TabStop = False
        '
        'txtAPIKey
        '
        Me.txtAPIKey.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.txtAPIKey, "txtAPIKey")
        Me.txtAPIKey.LabelText = "API Key"
        Me.txtAPIKey.Name = "txtAPIKey"
        Me.txtAPIKey.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        '
        'txtEventPort
        '
        Me.txtEventPort.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.txtEventPort, "txtEventPort")
        Me.txtEventPort.LabelText = "Event Port"
        Me.txtEventPort.Name = "txtEventPort"
        Me.txtEventPort.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        '
        'txtSiteId
        '
        Me.txtSiteId.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.txtSiteId, "txtSiteId")
        Me.txtSiteId.LabelText = "Site ID"
        Me.txtSiteId.Name = "txtSiteId"
        Me.txtSiteId.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        '
        'btnTestConnectionString
        '
        resources.ApplyResources(Me.btnTestConnectionString, "btnTestConnectionString")
        Me.btnTestConnectionString.Name = "btnTestConnectionString"
        Me.btnTestConnectionString.UseVisualStyleBackColor = True
        '
        'AccessConfiguration
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "AccessConfiguration"
        Me.grpOptions.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.pnlAlarmInterval.ResumeLayout(False)
        Me.pnlAlarmInterval.PerformLayout()
        CType(Me.numAlarms, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlEventInterval.ResumeLayout(False)
        Me.pnlEventInterval.PerformLayout()
        CType(Me.numEvents, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgDoors, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpDoors.ResumeLayout(False)
        Me.pnlType.ResumeLayout(False)
        Me.pnlType.PerformLayout()
        Me.pnlMain.ResumeLayout(False)
        Me.pnlNotSupported.ResumeLayout(False)
        Me.pnlAccessControl.ResumeLayout(False)
        Me.grpConnectionInfo.ResumeLayout(False)
        Me.grpConnectionString.ResumeLayout(False)
        Me.grpPhoto.ResumeLayout(False)
        Me.grpAdditionalInfo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpOptions As System.Windows.Forms.GroupBox
    Friend WithEvents chkMSAlarms As System.Windows.Forms.CheckBox
    Friend WithEvents chkAlarmLog As System.Windows.Forms.CheckBox
    Friend WithEvents chkLogEvents As System.Windows.Forms.CheckBox
    Friend WithEvents numEvents As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents numAlarms As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents dgDoors As System.Windows.Forms.DataGridView
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents btnProperties As System.Windows.Forms.Button
    Friend WithEvents chkEnable As System.Windows.Forms.CheckBox
    Friend WithEvents lblNotSupported As System.Windows.Forms.Label
    Friend WithEvents btnDeleteDoor As System.Windows.Forms.Button
    Friend WithEvents btnDeleteAllDoors As System.Windows.Forms.Button
    Friend WithEvents grpDoors As System.Windows.Forms.GroupBox
    Friend WithEvents lblAccessControlType As System.Windows.Forms.Label
    Friend WithEvents cboxAccCtrlType As System.Windows.Forms.ComboBox
    Friend WithEvents clmDeviceAddressID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmDescription As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmServer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmCamera As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ServerID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmCameraID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents chkMSEntries As System.Windows.Forms.CheckBox
    Friend WithEvents pnlType As System.Windows.Forms.Panel
    Friend WithEvents pnlMain As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents pnlAccessControl As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents pnlNotSupported As System.Windows.Forms.Panel
    Friend WithEvents pnlEventInterval As System.Windows.Forms.Panel
    Friend WithEvents pnlAlarmInterval As System.Windows.Forms.Panel
    Friend WithEvents grpConnectionInfo As System.Windows.Forms.GroupBox
    Friend WithEvents txtServer As Elvivex.UI.LabeledTextbox
    Friend WithEvents btnTestConnection As System.Windows.Forms.Button
    Friend WithEvents txtPassword As Elvivex.UI.LabeledTextbox
    Friend WithEvents txtUser As Elvivex.UI.LabeledTextbox
    Friend WithEvents txtPort As Elvivex.UI.LabeledTextbox
    Friend WithEvents grpConnectionString As System.Windows.Forms.GroupBox
    Friend WithEvents txtConnectionString As Elvivex.UI.LabeledTextbox
    Friend WithEvents grpPhoto As System.Windows.Forms.GroupBox
    Friend WithEvents txtPhotoUser As Elvivex.UI.LabeledTextbox
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents txtEventPort As Elvivex.UI.LabeledTextbox
    Friend WithEvents txtPhotoPath As Elvivex.UI.LabeledTextbox
    Friend WithEvents btnBrowsePhotoFolder As System.Windows.Forms.Button
    Friend WithEvents txtPhotoPassword As Elvivex.UI.LabeledTextbox
    Friend WithEvents grpAdditionalInfo As System.Windows.Forms.GroupBox
    Friend WithEvents txtAPIKey As Elvivex.UI.LabeledTextbox
    Friend WithEvents txtSiteId As Elvivex.UI.LabeledTextbox
    Friend WithEvents btnTestConnectionString As System.Windows.Forms.Button
End Class
