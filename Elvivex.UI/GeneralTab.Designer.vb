<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GeneralTab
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GeneralTab))
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtCameraName = New System.Windows.Forms.TextBox
        Me.chkEnableCamera = New System.Windows.Forms.CheckBox
        Me.grpInformation = New System.Windows.Forms.GroupBox
        Me.pnlElviVex = New System.Windows.Forms.Panel
        Me.numViPtzAddress = New System.Windows.Forms.NumericUpDown
        Me.numViBaud = New System.Windows.Forms.NumericUpDown
        Me.numViPtzComPort = New System.Windows.Forms.NumericUpDown
        Me.cboPTZTypes = New System.Windows.Forms.ComboBox
        Me.lblVIPTZType = New System.Windows.Forms.Label
        Me.lblViBaud = New System.Windows.Forms.Label
        Me.lblViCom = New System.Windows.Forms.Label
        Me.lblViPtzAdd = New System.Windows.Forms.Label
        Me.chkViDiablePtz = New System.Windows.Forms.CheckBox
        Me.numNcCamera = New System.Windows.Forms.NumericUpDown
        Me.Label13 = New System.Windows.Forms.Label
        Me.numNcPort = New System.Windows.Forms.NumericUpDown
        Me.lblNcNumber = New System.Windows.Forms.Label
        Me.pnlMultiCast = New System.Windows.Forms.Panel
        Me.chkDisableMulticastPtz = New System.Windows.Forms.CheckBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtMultiCameraIP = New System.Windows.Forms.TextBox
        Me.txtMcPassword = New System.Windows.Forms.TextBox
        Me.txtMcUser = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.numMcPort = New System.Windows.Forms.NumericUpDown
        Me.Label18 = New System.Windows.Forms.Label
        Me.txtMultiCast = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.chkDisablePtz = New System.Windows.Forms.CheckBox
        Me.numRtp = New System.Windows.Forms.NumericUpDown
        Me.Label15 = New System.Windows.Forms.Label
        Me.numRtsp = New System.Windows.Forms.NumericUpDown
        Me.Label14 = New System.Windows.Forms.Label
        Me.cboModel = New System.Windows.Forms.ComboBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtUser = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.numFTP = New System.Windows.Forms.NumericUpDown
        Me.Label7 = New System.Windows.Forms.Label
        Me.numHttp = New System.Windows.Forms.NumericUpDown
        Me.Label6 = New System.Windows.Forms.Label
        Me.chkAltPorts = New System.Windows.Forms.CheckBox
        Me.numCamNum = New System.Windows.Forms.NumericUpDown
        Me.Label5 = New System.Windows.Forms.Label
        Me.chkSharedIP = New System.Windows.Forms.CheckBox
        Me.txtIPAddress = New System.Windows.Forms.TextBox
        Me.cboManufacturer = New System.Windows.Forms.ComboBox
        Me.pnlGenericHttp = New System.Windows.Forms.Panel
        Me.lblAudioTitle = New System.Windows.Forms.Label
        Me.lblAudioPass = New System.Windows.Forms.Label
        Me.lblAudioUser = New System.Windows.Forms.Label
        Me.txtAudioPassword = New System.Windows.Forms.TextBox
        Me.txtAudioUser = New System.Windows.Forms.TextBox
        Me.txtAudioURL = New System.Windows.Forms.TextBox
        Me.lblAudioUrl = New System.Windows.Forms.Label
        Me.btnTest = New System.Windows.Forms.Button
        Me.txtUrl = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.btnAdvanced = New System.Windows.Forms.Button
        Me.chkShowText = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboTimeStamp = New System.Windows.Forms.ComboBox
        Me.grpDisplayOptions = New System.Windows.Forms.GroupBox
        Me.lblWeb = New System.Windows.Forms.Label
        Me.llWebAccess = New System.Windows.Forms.LinkLabel
        Me.lblLive = New System.Windows.Forms.PictureBox
        Me.pnlFilepath = New System.Windows.Forms.Panel
        Me.txtFileLocation = New System.Windows.Forms.TextBox
        Me.lblFileLocation = New System.Windows.Forms.Label
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.grpInformation.SuspendLayout()
        Me.pnlElviVex.SuspendLayout()
        CType(Me.numViPtzAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numViBaud, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numViPtzComPort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numNcCamera, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numNcPort, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMultiCast.SuspendLayout()
        CType(Me.numMcPort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRtp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRtsp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numFTP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numHttp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numCamNum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlGenericHttp.SuspendLayout()
        Me.grpDisplayOptions.SuspendLayout()
        CType(Me.lblLive, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFilepath.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtCameraName
        '
        resources.ApplyResources(Me.txtCameraName, "txtCameraName")
        Me.txtCameraName.Name = "txtCameraName"
        '
        'chkEnableCamera
        '
        resources.ApplyResources(Me.chkEnableCamera, "chkEnableCamera")
        Me.chkEnableCamera.Name = "chkEnableCamera"
        Me.chkEnableCamera.UseVisualStyleBackColor = True
        '
        'grpInformation
        '
        Me.grpInformation.Controls.Add(Me.pnlFilepath)
        Me.grpInformation.Controls.Add(Me.pnlElviVex)
        Me.grpInformation.Controls.Add(Me.pnlMultiCast)
        Me.grpInformation.Controls.Add(Me.Label3)
        Me.grpInformation.Controls.Add(Me.Label4)
        Me.grpInformation.Controls.Add(Me.chkDisablePtz)
        Me.grpInformation.Controls.Add(Me.numRtp)
        Me.grpInformation.Controls.Add(Me.Label15)
        Me.grpInformation.Controls.Add(Me.numRtsp)
        Me.grpInformation.Controls.Add(Me.Label14)
        Me.grpInformation.Controls.Add(Me.cboModel)
        Me.grpInformation.Controls.Add(Me.Label10)
        Me.grpInformation.Controls.Add(Me.txtPassword)
        Me.grpInformation.Controls.Add(Me.Label9)
        Me.grpInformation.Controls.Add(Me.txtUser)
        Me.grpInformation.Controls.Add(Me.Label8)
        Me.grpInformation.Controls.Add(Me.numFTP)
        Me.grpInformation.Controls.Add(Me.Label7)
        Me.grpInformation.Controls.Add(Me.numHttp)
        Me.grpInformation.Controls.Add(Me.Label6)
        Me.grpInformation.Controls.Add(Me.chkAltPorts)
        Me.grpInformation.Controls.Add(Me.numCamNum)
        Me.grpInformation.Controls.Add(Me.Label5)
        Me.grpInformation.Controls.Add(Me.chkSharedIP)
        Me.grpInformation.Controls.Add(Me.txtIPAddress)
        Me.grpInformation.Controls.Add(Me.cboManufacturer)
        Me.grpInformation.Controls.Add(Me.pnlGenericHttp)
        Me.grpInformation.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        resources.ApplyResources(Me.grpInformation, "grpInformation")
        Me.grpInformation.Name = "grpInformation"
        Me.grpInformation.TabStop = False
        '
        'pnlElviVex
        '
        Me.pnlElviVex.Controls.Add(Me.numViPtzAddress)
        Me.pnlElviVex.Controls.Add(Me.numViBaud)
        Me.pnlElviVex.Controls.Add(Me.numViPtzComPort)
        Me.pnlElviVex.Controls.Add(Me.cboPTZTypes)
        Me.pnlElviVex.Controls.Add(Me.lblVIPTZType)
        Me.pnlElviVex.Controls.Add(Me.lblViBaud)
        Me.pnlElviVex.Controls.Add(Me.lblViCom)
        Me.pnlElviVex.Controls.Add(Me.lblViPtzAdd)
        Me.pnlElviVex.Controls.Add(Me.chkViDiablePtz)
        Me.pnlElviVex.Controls.Add(Me.numNcCamera)
        Me.pnlElviVex.Controls.Add(Me.Label13)
        Me.pnlElviVex.Controls.Add(Me.numNcPort)
        Me.pnlElviVex.Controls.Add(Me.lblNcNumber)
        Me.pnlElviVex.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        resources.ApplyResources(Me.pnlElviVex, "pnlElviVex")
        Me.pnlElviVex.Name = "pnlElviVex"
        '
        'numViPtzAddress
        '
        resources.ApplyResources(Me.numViPtzAddress, "numViPtzAddress")
        Me.numViPtzAddress.Name = "numViPtzAddress"
        '
        'numViBaud
        '
        resources.ApplyResources(Me.numViBaud, "numViBaud")
        Me.numViBaud.Maximum = New Decimal(New Integer() {32000, 0, 0, 0})
        Me.numViBaud.Minimum = New Decimal(New Integer() {1200, 0, 0, 0})
        Me.numViBaud.Name = "numViBaud"
        Me.numViBaud.Value = New Decimal(New Integer() {9600, 0, 0, 0})
        '
        'numViPtzComPort
        '
        resources.ApplyResources(Me.numViPtzComPort, "numViPtzComPort")
        Me.numViPtzComPort.Name = "numViPtzComPort"
        Me.numViPtzComPort.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'cboPTZTypes
        '
        Me.cboPTZTypes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPTZTypes.FormattingEnabled = True
        resources.ApplyResources(Me.cboPTZTypes, "cboPTZTypes")
        Me.cboPTZTypes.Name = "cboPTZTypes"
        '
        'lblVIPTZType
        '
        resources.ApplyResources(Me.lblVIPTZType, "lblVIPTZType")
        Me.lblVIPTZType.Name = "lblVIPTZType"
        '
        'lblViBaud
        '
        resources.ApplyResources(Me.lblViBaud, "lblViBaud")
        Me.lblViBaud.Name = "lblViBaud"
        '
        'lblViCom
        '
        resources.ApplyResources(Me.lblViCom, "lblViCom")
        Me.lblViCom.Name = "lblViCom"
        '
        'lblViPtzAdd
        '
        resources.ApplyResources(Me.lblViPtzAdd, "lblViPtzAdd")
        Me.lblViPtzAdd.Name = "lblViPtzAdd"
        '
        'chkViDiablePtz
        '
        resources.ApplyResources(Me.chkViDiablePtz, "chkViDiablePtz")
        Me.chkViDiablePtz.Checked = True
        Me.chkViDiablePtz.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkViDiablePtz.Name = "chkViDiablePtz"
        Me.chkViDiablePtz.UseVisualStyleBackColor = True
        '
        'numNcCamera
        '
        resources.ApplyResources(Me.numNcCamera, "numNcCamera")
        Me.numNcCamera.Maximum = New Decimal(New Integer() {32, 0, 0, 0})
        Me.numNcCamera.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numNcCamera.Name = "numNcCamera"
        Me.numNcCamera.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'numNcPort
        '
        resources.ApplyResources(Me.numNcPort, "numNcPort")
        Me.numNcPort.Maximum = New Decimal(New Integer() {65500, 0, 0, 0})
        Me.numNcPort.Name = "numNcPort"
        Me.numNcPort.Value = New Decimal(New Integer() {4000, 0, 0, 0})
        '
        'lblNcNumber
        '
        resources.ApplyResources(Me.lblNcNumber, "lblNcNumber")
        Me.lblNcNumber.Name = "lblNcNumber"
        '
        'pnlMultiCast
        '
        Me.pnlMultiCast.Controls.Add(Me.chkDisableMulticastPtz)
        Me.pnlMultiCast.Controls.Add(Me.Label11)
        Me.pnlMultiCast.Controls.Add(Me.txtMultiCameraIP)
        Me.pnlMultiCast.Controls.Add(Me.txtMcPassword)
        Me.pnlMultiCast.Controls.Add(Me.txtMcUser)
        Me.pnlMultiCast.Controls.Add(Me.Label20)
        Me.pnlMultiCast.Controls.Add(Me.Label19)
        Me.pnlMultiCast.Controls.Add(Me.numMcPort)
        Me.pnlMultiCast.Controls.Add(Me.Label18)
        Me.pnlMultiCast.Controls.Add(Me.txtMultiCast)
        Me.pnlMultiCast.Controls.Add(Me.Label17)
        resources.ApplyResources(Me.pnlMultiCast, "pnlMultiCast")
        Me.pnlMultiCast.Name = "pnlMultiCast"
        '
        'chkDisableMulticastPtz
        '
        resources.ApplyResources(Me.chkDisableMulticastPtz, "chkDisableMulticastPtz")
        Me.chkDisableMulticastPtz.Name = "chkDisableMulticastPtz"
        Me.chkDisableMulticastPtz.UseVisualStyleBackColor = True
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'txtMultiCameraIP
        '
        resources.ApplyResources(Me.txtMultiCameraIP, "txtMultiCameraIP")
        Me.txtMultiCameraIP.Name = "txtMultiCameraIP"
        '
        'txtMcPassword
        '
        resources.ApplyResources(Me.txtMcPassword, "txtMcPassword")
        Me.txtMcPassword.Name = "txtMcPassword"
        '
        'txtMcUser
        '
        resources.ApplyResources(Me.txtMcUser, "txtMcUser")
        Me.txtMcUser.Name = "txtMcUser"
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
        'numMcPort
        '
        resources.ApplyResources(Me.numMcPort, "numMcPort")
        Me.numMcPort.Maximum = New Decimal(New Integer() {65536, 0, 0, 0})
        Me.numMcPort.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numMcPort.Name = "numMcPort"
        Me.numMcPort.Value = New Decimal(New Integer() {16400, 0, 0, 0})
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'txtMultiCast
        '
        resources.ApplyResources(Me.txtMultiCast, "txtMultiCast")
        Me.txtMultiCast.Name = "txtMultiCast"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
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
        'chkDisablePtz
        '
        resources.ApplyResources(Me.chkDisablePtz, "chkDisablePtz")
        Me.chkDisablePtz.Name = "chkDisablePtz"
        Me.chkDisablePtz.UseVisualStyleBackColor = True
        '
        'numRtp
        '
        resources.ApplyResources(Me.numRtp, "numRtp")
        Me.numRtp.Maximum = New Decimal(New Integer() {65536, 0, 0, 0})
        Me.numRtp.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numRtp.Name = "numRtp"
        Me.numRtp.Value = New Decimal(New Integer() {5004, 0, 0, 0})
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'numRtsp
        '
        resources.ApplyResources(Me.numRtsp, "numRtsp")
        Me.numRtsp.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.numRtsp.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numRtsp.Name = "numRtsp"
        Me.numRtsp.Value = New Decimal(New Integer() {554, 0, 0, 0})
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'cboModel
        '
        Me.cboModel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboModel.FormattingEnabled = True
        resources.ApplyResources(Me.cboModel, "cboModel")
        Me.cboModel.Name = "cboModel"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'txtPassword
        '
        resources.ApplyResources(Me.txtPassword, "txtPassword")
        Me.txtPassword.Name = "txtPassword"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'txtUser
        '
        resources.ApplyResources(Me.txtUser, "txtUser")
        Me.txtUser.Name = "txtUser"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'numFTP
        '
        resources.ApplyResources(Me.numFTP, "numFTP")
        Me.numFTP.Maximum = New Decimal(New Integer() {65536, 0, 0, 0})
        Me.numFTP.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numFTP.Name = "numFTP"
        Me.numFTP.Value = New Decimal(New Integer() {21, 0, 0, 0})
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'numHttp
        '
        resources.ApplyResources(Me.numHttp, "numHttp")
        Me.numHttp.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.numHttp.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numHttp.Name = "numHttp"
        Me.numHttp.Value = New Decimal(New Integer() {80, 0, 0, 0})
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'chkAltPorts
        '
        resources.ApplyResources(Me.chkAltPorts, "chkAltPorts")
        Me.chkAltPorts.Name = "chkAltPorts"
        Me.chkAltPorts.UseVisualStyleBackColor = True
        '
        'numCamNum
        '
        resources.ApplyResources(Me.numCamNum, "numCamNum")
        Me.numCamNum.Name = "numCamNum"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'chkSharedIP
        '
        resources.ApplyResources(Me.chkSharedIP, "chkSharedIP")
        Me.chkSharedIP.Name = "chkSharedIP"
        Me.chkSharedIP.UseVisualStyleBackColor = True
        '
        'txtIPAddress
        '
        resources.ApplyResources(Me.txtIPAddress, "txtIPAddress")
        Me.txtIPAddress.Name = "txtIPAddress"
        '
        'cboManufacturer
        '
        Me.cboManufacturer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboManufacturer.FormattingEnabled = True
        resources.ApplyResources(Me.cboManufacturer, "cboManufacturer")
        Me.cboManufacturer.Name = "cboManufacturer"
        Me.cboManufacturer.Sorted = True
        '
        'pnlGenericHttp
        '
        Me.pnlGenericHttp.Controls.Add(Me.lblAudioTitle)
        Me.pnlGenericHttp.Controls.Add(Me.lblAudioPass)
        Me.pnlGenericHttp.Controls.Add(Me.lblAudioUser)
        Me.pnlGenericHttp.Controls.Add(Me.txtAudioPassword)
        Me.pnlGenericHttp.Controls.Add(Me.txtAudioUser)
        Me.pnlGenericHttp.Controls.Add(Me.txtAudioURL)
        Me.pnlGenericHttp.Controls.Add(Me.lblAudioUrl)
        Me.pnlGenericHttp.Controls.Add(Me.btnTest)
        Me.pnlGenericHttp.Controls.Add(Me.txtUrl)
        Me.pnlGenericHttp.Controls.Add(Me.Label21)
        resources.ApplyResources(Me.pnlGenericHttp, "pnlGenericHttp")
        Me.pnlGenericHttp.Name = "pnlGenericHttp"
        '
        'lblAudioTitle
        '
        resources.ApplyResources(Me.lblAudioTitle, "lblAudioTitle")
        Me.lblAudioTitle.Name = "lblAudioTitle"
        '
        'lblAudioPass
        '
        resources.ApplyResources(Me.lblAudioPass, "lblAudioPass")
        Me.lblAudioPass.Name = "lblAudioPass"
        '
        'lblAudioUser
        '
        resources.ApplyResources(Me.lblAudioUser, "lblAudioUser")
        Me.lblAudioUser.Name = "lblAudioUser"
        '
        'txtAudioPassword
        '
        resources.ApplyResources(Me.txtAudioPassword, "txtAudioPassword")
        Me.txtAudioPassword.Name = "txtAudioPassword"
        '
        'txtAudioUser
        '
        resources.ApplyResources(Me.txtAudioUser, "txtAudioUser")
        Me.txtAudioUser.Name = "txtAudioUser"
        '
        'txtAudioURL
        '
        resources.ApplyResources(Me.txtAudioURL, "txtAudioURL")
        Me.txtAudioURL.Name = "txtAudioURL"
        '
        'lblAudioUrl
        '
        resources.ApplyResources(Me.lblAudioUrl, "lblAudioUrl")
        Me.lblAudioUrl.Name = "lblAudioUrl"
        '
        'btnTest
        '
        Me.btnTest.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.btnTest, "btnTest")
        Me.btnTest.Name = "btnTest"
        Me.btnTest.UseVisualStyleBackColor = True
        '
        'txtUrl
        '
        resources.ApplyResources(Me.txtUrl, "txtUrl")
        Me.txtUrl.Name = "txtUrl"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'btnAdvanced
        '
        resources.ApplyResources(Me.btnAdvanced, "btnAdvanced")
        Me.btnAdvanced.Name = "btnAdvanced"
        Me.btnAdvanced.UseVisualStyleBackColor = True
        '
        'chkShowText
        '
        resources.ApplyResources(Me.chkShowText, "chkShowText")
        Me.chkShowText.Name = "chkShowText"
        Me.chkShowText.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'cboTimeStamp
        '
        Me.cboTimeStamp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTimeStamp.FormattingEnabled = True
        resources.ApplyResources(Me.cboTimeStamp, "cboTimeStamp")
        Me.cboTimeStamp.Name = "cboTimeStamp"
        '
        'grpDisplayOptions
        '
        Me.grpDisplayOptions.Controls.Add(Me.Label1)
        Me.grpDisplayOptions.Controls.Add(Me.cboTimeStamp)
        Me.grpDisplayOptions.Controls.Add(Me.chkShowText)
        Me.grpDisplayOptions.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        resources.ApplyResources(Me.grpDisplayOptions, "grpDisplayOptions")
        Me.grpDisplayOptions.Name = "grpDisplayOptions"
        Me.grpDisplayOptions.TabStop = False
        '
        'lblWeb
        '
        resources.ApplyResources(Me.lblWeb, "lblWeb")
        Me.lblWeb.Name = "lblWeb"
        '
        'llWebAccess
        '
        resources.ApplyResources(Me.llWebAccess, "llWebAccess")
        Me.llWebAccess.Name = "llWebAccess"
        Me.llWebAccess.TabStop = True
        '
        'lblLive
        '
        Me.lblLive.BackColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.lblLive, "lblLive")
        Me.lblLive.Name = "lblLive"
        Me.lblLive.TabStop = False
        '
        'pnlFilepath
        '
        Me.pnlFilepath.Controls.Add(Me.btnBrowse)
        Me.pnlFilepath.Controls.Add(Me.txtFileLocation)
        Me.pnlFilepath.Controls.Add(Me.lblFileLocation)
        resources.ApplyResources(Me.pnlFilepath, "pnlFilepath")
        Me.pnlFilepath.Name = "pnlFilepath"
        '
        'txtFileLocation
        '
        resources.ApplyResources(Me.txtFileLocation, "txtFileLocation")
        Me.txtFileLocation.Name = "txtFileLocation"
        '
        'lblFileLocation
        '
        resources.ApplyResources(Me.lblFileLocation, "lblFileLocation")
        Me.lblFileLocation.Name = "lblFileLocation"
        '
        'btnBrowse
        '
        resources.ApplyResources(Me.btnBrowse, "btnBrowse")
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'GeneralTab
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblLive)
        Me.Controls.Add(Me.llWebAccess)
        Me.Controls.Add(Me.lblWeb)
        Me.Controls.Add(Me.grpDisplayOptions)
        Me.Controls.Add(Me.grpInformation)
        Me.Controls.Add(Me.chkEnableCamera)
        Me.Controls.Add(Me.txtCameraName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnAdvanced)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "GeneralTab"
        Me.grpInformation.ResumeLayout(False)
        Me.grpInformation.PerformLayout()
        Me.pnlElviVex.ResumeLayout(False)
        Me.pnlElviVex.PerformLayout()
        CType(Me.numViPtzAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numViBaud, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numViPtzComPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numNcCamera, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numNcPort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMultiCast.ResumeLayout(False)
        Me.pnlMultiCast.PerformLayout()
        CType(Me.numMcPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRtp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRtsp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numFTP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numHttp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numCamNum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlGenericHttp.ResumeLayout(False)
        Me.pnlGenericHttp.PerformLayout()
        Me.grpDisplayOptions.ResumeLayout(False)
        Me.grpDisplayOptions.PerformLayout()
        CType(Me.lblLive, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFilepath.ResumeLayout(False)
        Me.pnlFilepath.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtCameraName As System.Windows.Forms.TextBox
    Friend WithEvents chkEnableCamera As System.Windows.Forms.CheckBox
    Friend WithEvents grpInformation As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkSharedIP As System.Windows.Forms.CheckBox
    Friend WithEvents txtIPAddress As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboManufacturer As System.Windows.Forms.ComboBox
    Friend WithEvents numFTP As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents numHttp As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkAltPorts As System.Windows.Forms.CheckBox
    Friend WithEvents numCamNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnAdvanced As System.Windows.Forms.Button
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtUser As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents chkShowText As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboTimeStamp As System.Windows.Forms.ComboBox
    Friend WithEvents grpDisplayOptions As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cboModel As System.Windows.Forms.ComboBox
    Friend WithEvents lblWeb As System.Windows.Forms.Label
    Friend WithEvents llWebAccess As System.Windows.Forms.LinkLabel
    Friend WithEvents pnlElviVex As System.Windows.Forms.Panel
    Friend WithEvents numNcCamera As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents numNcPort As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblNcNumber As System.Windows.Forms.Label
    Friend WithEvents numRtsp As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents numRtp As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents pnlMultiCast As System.Windows.Forms.Panel
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtMultiCast As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents numMcPort As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtMcPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtMcUser As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtMultiCameraIP As System.Windows.Forms.TextBox
    Friend WithEvents pnlGenericHttp As System.Windows.Forms.Panel
    Friend WithEvents txtUrl As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents lblLive As System.Windows.Forms.PictureBox
    Friend WithEvents chkDisablePtz As System.Windows.Forms.CheckBox
    Friend WithEvents chkDisableMulticastPtz As System.Windows.Forms.CheckBox
    Friend WithEvents chkViDiablePtz As System.Windows.Forms.CheckBox
    Friend WithEvents lblViPtzAdd As System.Windows.Forms.Label
    Friend WithEvents lblVIPTZType As System.Windows.Forms.Label
    Friend WithEvents lblViBaud As System.Windows.Forms.Label
    Friend WithEvents lblViCom As System.Windows.Forms.Label
    Friend WithEvents numViBaud As System.Windows.Forms.NumericUpDown
    Friend WithEvents numViPtzComPort As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboPTZTypes As System.Windows.Forms.ComboBox
    Friend WithEvents numViPtzAddress As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblAudioTitle As System.Windows.Forms.Label
    Friend WithEvents lblAudioPass As System.Windows.Forms.Label
    Friend WithEvents lblAudioUser As System.Windows.Forms.Label
    Friend WithEvents txtAudioPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtAudioUser As System.Windows.Forms.TextBox
    Friend WithEvents txtAudioURL As System.Windows.Forms.TextBox
    Friend WithEvents lblAudioUrl As System.Windows.Forms.Label
    Friend WithEvents pnlFilepath As System.Windows.Forms.Panel
    Friend WithEvents txtFileLocation As System.Windows.Forms.TextBox
    Friend WithEvents lblFileLocation As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button

End Class
