<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AccessView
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AccessView))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.picPerson = New System.Windows.Forms.PictureBox()
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tabCurrent = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnLock = New System.Windows.Forms.Button()
        Me.btnUnlock = New System.Windows.Forms.Button()
        Me.btnSchedule = New System.Windows.Forms.Button()
        Me.btnAdmit = New System.Windows.Forms.Button()
        Me.btnLockdown = New System.Windows.Forms.Button()
        Me.grpAlarm = New System.Windows.Forms.GroupBox()
        Me.txtAlarmTime = New System.Windows.Forms.TextBox()
        Me.txtAlarmInfo = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtEntryTime = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.txtEntryDoor = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnlLive = New System.Windows.Forms.Panel()
        Me.btnLast30 = New System.Windows.Forms.Button()
        Me.btnLive = New System.Windows.Forms.Button()
        Me.btnStill = New System.Windows.Forms.Button()
        Me.lblLive = New System.Windows.Forms.Label()
        Me.tabEntry = New System.Windows.Forms.TabPage()
        Me.dgHistory = New System.Windows.Forms.DataGridView()
        Me.clmCust_FullName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDoor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmVideoLogID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmCust_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmCameraID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnEntryFilter = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnReloadHistory = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tabAlarm = New System.Windows.Forms.TabPage()
        Me.dgAlarms = New System.Windows.Forms.DataGridView()
        Me.clmDetails = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDoorAlarm = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmAlarmTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmVideoLogID_Alarm = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmCust_ID_Alarm = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnAlarmFilter = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnAlarmReload = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cboDoor = New System.Windows.Forms.ComboBox()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.txtCamera = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.pnlMiddle = New System.Windows.Forms.Panel()
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.tmrRefresh = New System.Windows.Forms.Timer(Me.components)
        CType(Me.picPerson, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabMain.SuspendLayout()
        Me.tabCurrent.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.grpAlarm.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.pnlLive.SuspendLayout()
        Me.tabEntry.SuspendLayout()
        CType(Me.dgHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.tabAlarm.SuspendLayout()
        CType(Me.dgAlarms, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.pnlMiddle.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'picPerson
        '
        Me.picPerson.BackColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.picPerson, "picPerson")
        Me.picPerson.Name = "picPerson"
        Me.picPerson.TabStop = False
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tabCurrent)
        Me.tabMain.Controls.Add(Me.tabEntry)
        Me.tabMain.Controls.Add(Me.tabAlarm)
        resources.ApplyResources(Me.tabMain, "tabMain")
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        '
        'tabCurrent
        '
        Me.tabCurrent.Controls.Add(Me.GroupBox2)
        Me.tabCurrent.Controls.Add(Me.grpAlarm)
        Me.tabCurrent.Controls.Add(Me.GroupBox1)
        Me.tabCurrent.Controls.Add(Me.pnlLive)
        resources.ApplyResources(Me.tabCurrent, "tabCurrent")
        Me.tabCurrent.Name = "tabCurrent"
        Me.tabCurrent.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnLock)
        Me.GroupBox2.Controls.Add(Me.btnUnlock)
        Me.GroupBox2.Controls.Add(Me.btnSchedule)
        Me.GroupBox2.Controls.Add(Me.btnAdmit)
        Me.GroupBox2.Controls.Add(Me.btnLockdown)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'btnLock
        '
        resources.ApplyResources(Me.btnLock, "btnLock")
        Me.btnLock.Name = "btnLock"
        Me.btnLock.UseVisualStyleBackColor = True
        '
        'btnUnlock
        '
        resources.ApplyResources(Me.btnUnlock, "btnUnlock")
        Me.btnUnlock.Name = "btnUnlock"
        Me.btnUnlock.UseVisualStyleBackColor = True
        '
        'btnSchedule
        '
        resources.ApplyResources(Me.btnSchedule, "btnSchedule")
        Me.btnSchedule.Name = "btnSchedule"
        Me.btnSchedule.UseVisualStyleBackColor = True
        '
        'btnAdmit
        '
        resources.ApplyResources(Me.btnAdmit, "btnAdmit")
        Me.btnAdmit.Name = "btnAdmit"
        Me.btnAdmit.UseVisualStyleBackColor = True
        '
        'btnLockdown
        '
        resources.ApplyResources(Me.btnLockdown, "btnLockdown")
        Me.btnLockdown.Name = "btnLockdown"
        Me.btnLockdown.UseVisualStyleBackColor = True
        '
        'grpAlarm
        '
        Me.grpAlarm.Controls.Add(Me.txtAlarmTime)
        Me.grpAlarm.Controls.Add(Me.txtAlarmInfo)
        Me.grpAlarm.Controls.Add(Me.Label7)
        Me.grpAlarm.Controls.Add(Me.Label8)
        Me.grpAlarm.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.grpAlarm, "grpAlarm")
        Me.grpAlarm.Name = "grpAlarm"
        Me.grpAlarm.TabStop = False
        '
        'txtAlarmTime
        '
        resources.ApplyResources(Me.txtAlarmTime, "txtAlarmTime")
        Me.txtAlarmTime.Name = "txtAlarmTime"
        Me.txtAlarmTime.ReadOnly = True
        '
        'txtAlarmInfo
        '
        resources.ApplyResources(Me.txtAlarmInfo, "txtAlarmInfo")
        Me.txtAlarmInfo.Name = "txtAlarmInfo"
        Me.txtAlarmInfo.ReadOnly = True
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtEntryTime)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.ProgressBar1)
        Me.GroupBox1.Controls.Add(Me.txtEntryDoor)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.picPerson)
        Me.GroupBox1.Controls.Add(Me.txtName)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'txtEntryTime
        '
        resources.ApplyResources(Me.txtEntryTime, "txtEntryTime")
        Me.txtEntryTime.Name = "txtEntryTime"
        Me.txtEntryTime.ReadOnly = True
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'ProgressBar1
        '
        resources.ApplyResources(Me.ProgressBar1, "ProgressBar1")
        Me.ProgressBar1.MarqueeAnimationSpeed = 50
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        '
        'txtEntryDoor
        '
        resources.ApplyResources(Me.txtEntryDoor, "txtEntryDoor")
        Me.txtEntryDoor.Name = "txtEntryDoor"
        Me.txtEntryDoor.ReadOnly = True
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'txtName
        '
        resources.ApplyResources(Me.txtName, "txtName")
        Me.txtName.Name = "txtName"
        Me.txtName.ReadOnly = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'pnlLive
        '
        resources.ApplyResources(Me.pnlLive, "pnlLive")
        Me.pnlLive.Controls.Add(Me.btnLast30)
        Me.pnlLive.Controls.Add(Me.btnLive)
        Me.pnlLive.Controls.Add(Me.btnStill)
        Me.pnlLive.Controls.Add(Me.lblLive)
        Me.pnlLive.Name = "pnlLive"
        '
        'btnLast30
        '
        Me.btnLast30.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.btnLast30, "btnLast30")
        Me.btnLast30.Name = "btnLast30"
        Me.btnLast30.UseVisualStyleBackColor = True
        '
        'btnLive
        '
        Me.btnLive.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.btnLive, "btnLive")
        Me.btnLive.Name = "btnLive"
        Me.btnLive.UseVisualStyleBackColor = True
        '
        'btnStill
        '
        Me.btnStill.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.btnStill, "btnStill")
        Me.btnStill.Name = "btnStill"
        Me.btnStill.UseVisualStyleBackColor = True
        '
        'lblLive
        '
        Me.lblLive.BackColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.lblLive, "lblLive")
        Me.lblLive.Name = "lblLive"
        '
        'tabEntry
        '
        Me.tabEntry.Controls.Add(Me.dgHistory)
        Me.tabEntry.Controls.Add(Me.Panel1)
        Me.tabEntry.Controls.Add(Me.Label3)
        resources.ApplyResources(Me.tabEntry, "tabEntry")
        Me.tabEntry.Name = "tabEntry"
        Me.tabEntry.UseVisualStyleBackColor = True
        '
        'dgHistory
        '
        Me.dgHistory.AllowUserToAddRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(247, Byte), Integer))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(148, Byte), Integer), CType(CType(160, Byte), Integer))
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(225, Byte), Integer))
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.dgHistory.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgHistory.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgHistory.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmCust_FullName, Me.clmDoor, Me.clmTime, Me.clmVideoLogID, Me.clmCust_ID, Me.clmCameraID})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(225, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgHistory.DefaultCellStyle = DataGridViewCellStyle2
        resources.ApplyResources(Me.dgHistory, "dgHistory")
        Me.dgHistory.Name = "dgHistory"
        Me.dgHistory.ReadOnly = True
        Me.dgHistory.RowHeadersVisible = False
        Me.dgHistory.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'clmCust_FullName
        '
        resources.ApplyResources(Me.clmCust_FullName, "clmCust_FullName")
        Me.clmCust_FullName.Name = "clmCust_FullName"
        Me.clmCust_FullName.ReadOnly = True
        '
        'clmDoor
        '
        Me.clmDoor.FillWeight = 140.0!
        resources.ApplyResources(Me.clmDoor, "clmDoor")
        Me.clmDoor.Name = "clmDoor"
        Me.clmDoor.ReadOnly = True
        '
        'clmTime
        '
        Me.clmTime.FillWeight = 200.0!
        resources.ApplyResources(Me.clmTime, "clmTime")
        Me.clmTime.Name = "clmTime"
        Me.clmTime.ReadOnly = True
        '
        'clmVideoLogID
        '
        resources.ApplyResources(Me.clmVideoLogID, "clmVideoLogID")
        Me.clmVideoLogID.Name = "clmVideoLogID"
        Me.clmVideoLogID.ReadOnly = True
        '
        'clmCust_ID
        '
        resources.ApplyResources(Me.clmCust_ID, "clmCust_ID")
        Me.clmCust_ID.Name = "clmCust_ID"
        Me.clmCust_ID.ReadOnly = True
        '
        'clmCameraID
        '
        resources.ApplyResources(Me.clmCameraID, "clmCameraID")
        Me.clmCameraID.Name = "clmCameraID"
        Me.clmCameraID.ReadOnly = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnEntryFilter)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.btnReloadHistory)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'btnEntryFilter
        '
        resources.ApplyResources(Me.btnEntryFilter, "btnEntryFilter")
        Me.btnEntryFilter.Name = "btnEntryFilter"
        Me.btnEntryFilter.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'btnReloadHistory
        '
        resources.ApplyResources(Me.btnReloadHistory, "btnReloadHistory")
        Me.btnReloadHistory.Name = "btnReloadHistory"
        Me.btnReloadHistory.UseVisualStyleBackColor = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'tabAlarm
        '
        Me.tabAlarm.Controls.Add(Me.dgAlarms)
        Me.tabAlarm.Controls.Add(Me.Panel2)
        Me.tabAlarm.Controls.Add(Me.Label10)
        resources.ApplyResources(Me.tabAlarm, "tabAlarm")
        Me.tabAlarm.Name = "tabAlarm"
        Me.tabAlarm.UseVisualStyleBackColor = True
        '
        'dgAlarms
        '
        Me.dgAlarms.AllowUserToAddRows = False
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(247, Byte), Integer))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(148, Byte), Integer), CType(CType(160, Byte), Integer))
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(225, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.dgAlarms.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgAlarms.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgAlarms.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmDetails, Me.clmDoorAlarm, Me.clmAlarmTime, Me.clmVideoLogID_Alarm, Me.clmCust_ID_Alarm})
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(225, Byte), Integer))
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgAlarms.DefaultCellStyle = DataGridViewCellStyle4
        resources.ApplyResources(Me.dgAlarms, "dgAlarms")
        Me.dgAlarms.Name = "dgAlarms"
        Me.dgAlarms.ReadOnly = True
        Me.dgAlarms.RowHeadersVisible = False
        Me.dgAlarms.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'clmDetails
        '
        resources.ApplyResources(Me.clmDetails, "clmDetails")
        Me.clmDetails.Name = "clmDetails"
        Me.clmDetails.ReadOnly = True
        '
        'clmDoorAlarm
        '
        resources.ApplyResources(Me.clmDoorAlarm, "clmDoorAlarm")
        Me.clmDoorAlarm.Name = "clmDoorAlarm"
        Me.clmDoorAlarm.ReadOnly = True
        '
        'clmAlarmTime
        '
        resources.ApplyResources(Me.clmAlarmTime, "clmAlarmTime")
        Me.clmAlarmTime.Name = "clmAlarmTime"
        Me.clmAlarmTime.ReadOnly = True
        '
        'clmVideoLogID_Alarm
        '
        resources.ApplyResources(Me.clmVideoLogID_Alarm, "clmVideoLogID_Alarm")
        Me.clmVideoLogID_Alarm.Name = "clmVideoLogID_Alarm"
        Me.clmVideoLogID_Alarm.ReadOnly = True
        '
        'clmCust_ID_Alarm
        '
        resources.ApplyResources(Me.clmCust_ID_Alarm, "clmCust_ID_Alarm")
        Me.clmCust_ID_Alarm.Name = "clmCust_ID_Alarm"
        Me.clmCust_ID_Alarm.ReadOnly = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnAlarmFilter)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.btnAlarmReload)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'btnAlarmFilter
        '
        resources.ApplyResources(Me.btnAlarmFilter, "btnAlarmFilter")
        Me.btnAlarmFilter.Name = "btnAlarmFilter"
        Me.btnAlarmFilter.UseVisualStyleBackColor = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'btnAlarmReload
        '
        resources.ApplyResources(Me.btnAlarmReload, "btnAlarmReload")
        Me.btnAlarmReload.Name = "btnAlarmReload"
        Me.btnAlarmReload.UseVisualStyleBackColor = True
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'btnExit
        '
        resources.ApplyResources(Me.btnExit, "btnExit")
        Me.btnExit.Name = "btnExit"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'cboDoor
        '
        resources.ApplyResources(Me.cboDoor, "cboDoor")
        Me.cboDoor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDoor.FormattingEnabled = True
        Me.cboDoor.Name = "cboDoor"
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.txtCamera)
        Me.pnlTop.Controls.Add(Me.Label5)
        Me.pnlTop.Controls.Add(Me.cboDoor)
        Me.pnlTop.Controls.Add(Me.Label12)
        resources.ApplyResources(Me.pnlTop, "pnlTop")
        Me.pnlTop.Name = "pnlTop"
        '
        'txtCamera
        '
        resources.ApplyResources(Me.txtCamera, "txtCamera")
        Me.txtCamera.Name = "txtCamera"
        Me.txtCamera.ReadOnly = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'pnlMiddle
        '
        Me.pnlMiddle.Controls.Add(Me.tabMain)
        resources.ApplyResources(Me.pnlMiddle, "pnlMiddle")
        Me.pnlMiddle.Name = "pnlMiddle"
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.btnExit)
        resources.ApplyResources(Me.pnlBottom, "pnlBottom")
        Me.pnlBottom.Name = "pnlBottom"
        '
        'tmrRefresh
        '
        Me.tmrRefresh.Interval = 3000
        '
        'AccessView
        '
        Me.AcceptButton = Me.btnExit
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.Controls.Add(Me.pnlMiddle)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.pnlTop)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AccessView"
        CType(Me.picPerson, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabMain.ResumeLayout(False)
        Me.tabCurrent.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.grpAlarm.ResumeLayout(False)
        Me.grpAlarm.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.pnlLive.ResumeLayout(False)
        Me.tabEntry.ResumeLayout(False)
        CType(Me.dgHistory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.tabAlarm.ResumeLayout(False)
        CType(Me.dgAlarms, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.pnlMiddle.ResumeLayout(False)
        Me.pnlBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents picPerson As System.Windows.Forms.PictureBox
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents tabCurrent As System.Windows.Forms.TabPage
    Friend WithEvents tabEntry As System.Windows.Forms.TabPage
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dgHistory As System.Windows.Forms.DataGridView
    Friend WithEvents btnLast30 As System.Windows.Forms.Button
    Friend WithEvents btnStill As System.Windows.Forms.Button
    Friend WithEvents btnLive As System.Windows.Forms.Button
    Friend WithEvents lblLive As System.Windows.Forms.Label
    Friend WithEvents btnReloadHistory As System.Windows.Forms.Button
    Friend WithEvents tabAlarm As System.Windows.Forms.TabPage
    Friend WithEvents btnAlarmReload As System.Windows.Forms.Button
    Friend WithEvents dgAlarms As System.Windows.Forms.DataGridView
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents grpAlarm As System.Windows.Forms.GroupBox
    Friend WithEvents txtAlarmTime As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtAlarmInfo As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtEntryDoor As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cboDoor As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnUnlock As System.Windows.Forms.Button
    Friend WithEvents btnSchedule As System.Windows.Forms.Button
    Friend WithEvents btnAdmit As System.Windows.Forms.Button
    Friend WithEvents btnLockdown As System.Windows.Forms.Button
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents pnlMiddle As System.Windows.Forms.Panel
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents pnlLive As System.Windows.Forms.Panel
    Friend WithEvents clmDetails As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmDoorAlarm As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmAlarmTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmVideoLogID_Alarm As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmCust_ID_Alarm As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnEntryFilter As System.Windows.Forms.Button
    Friend WithEvents btnAlarmFilter As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents txtCamera As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents clmCust_FullName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmDoor As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmVideoLogID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmCust_ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmCameraID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnLock As System.Windows.Forms.Button
    Friend WithEvents txtEntryTime As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tmrRefresh As System.Windows.Forms.Timer
End Class
