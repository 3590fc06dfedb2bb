<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MotionEventControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MotionEventControl))
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.dgEvents = New System.Windows.Forms.DataGridView
        Me.clmVID = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmDay = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmStartTime = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmMotion = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmFile = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmCamera = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.btnReload = New System.Windows.Forms.Button
        Me.pnlTitle = New System.Windows.Forms.Panel
        Me.lblTitle = New System.Windows.Forms.Label
        Me.picMaxMin = New System.Windows.Forms.PictureBox
        Me.pnlRight = New System.Windows.Forms.Panel
        Me.btnAdvanced = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboServer = New System.Windows.Forms.ComboBox
        Me.cboCamera = New System.Windows.Forms.ComboBox
        Me.lblCamera = New System.Windows.Forms.Label
        Me.btnBasic = New System.Windows.Forms.Button
        Me.clstCameras = New System.Windows.Forms.CheckedListBox
        Me.lblCameras = New System.Windows.Forms.Label
        Me.chkMinMotion = New System.Windows.Forms.CheckBox
        Me.numMotion = New System.Windows.Forms.NumericUpDown
        Me.lblPercent = New System.Windows.Forms.Label
        Me.btnReload2 = New System.Windows.Forms.Button
        Me.btnAll = New System.Windows.Forms.Button
        Me.cboTypes = New System.Windows.Forms.ComboBox
        Me.dgLPR = New System.Windows.Forms.DataGridView
        Me.clmLprID = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.pnlEvents = New System.Windows.Forms.Panel
        Me.pnlLPR = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtPlate = New System.Windows.Forms.TextBox
        Me.btnSearch = New System.Windows.Forms.Button
        Me.trcTimes = New Elvivex.UI.TimeRestrictionsControl
        CType(Me.dgEvents, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTitle.SuspendLayout()
        CType(Me.picMaxMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMotion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgLPR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlEvents.SuspendLayout()
        Me.pnlLPR.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgEvents
        '
        Me.dgEvents.AllowUserToAddRows = False
        Me.dgEvents.AllowUserToDeleteRows = False
        Me.dgEvents.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(247, Byte), Integer))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(148, Byte), Integer), CType(CType(160, Byte), Integer))
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(225, Byte), Integer))
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.dgEvents.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        resources.ApplyResources(Me.dgEvents, "dgEvents")
        Me.dgEvents.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.dgEvents.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgEvents.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgEvents.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmVID, Me.clmDay, Me.clmStartTime, Me.clmMotion, Me.clmFile, Me.clmCamera})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(225, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgEvents.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgEvents.MultiSelect = False
        Me.dgEvents.Name = "dgEvents"
        Me.dgEvents.ReadOnly = True
        Me.dgEvents.RowHeadersVisible = False
        Me.dgEvents.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'clmVID
        '
        resources.ApplyResources(Me.clmVID, "clmVID")
        Me.clmVID.Name = "clmVID"
        Me.clmVID.ReadOnly = True
        '
        'clmDay
        '
        resources.ApplyResources(Me.clmDay, "clmDay")
        Me.clmDay.Name = "clmDay"
        Me.clmDay.ReadOnly = True
        '
        'clmStartTime
        '
        resources.ApplyResources(Me.clmStartTime, "clmStartTime")
        Me.clmStartTime.Name = "clmStartTime"
        Me.clmStartTime.ReadOnly = True
        '
        'clmMotion
        '
        resources.ApplyResources(Me.clmMotion, "clmMotion")
        Me.clmMotion.Name = "clmMotion"
        Me.clmMotion.ReadOnly = True
        '
        'clmFile
        '
        resources.ApplyResources(Me.clmFile, "clmFile")
        Me.clmFile.Name = "clmFile"
        Me.clmFile.ReadOnly = True
        '
        'clmCamera
        '
        resources.ApplyResources(Me.clmCamera, "clmCamera")
        Me.clmCamera.Name = "clmCamera"
        Me.clmCamera.ReadOnly = True
        '
        'btnReload
        '
        Me.btnReload.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.btnReload, "btnReload")
        Me.btnReload.Name = "btnReload"
        Me.btnReload.UseVisualStyleBackColor = True
        '
        'pnlTitle
        '
        Me.pnlTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlTitle.Controls.Add(Me.lblTitle)
        Me.pnlTitle.Controls.Add(Me.picMaxMin)
        resources.ApplyResources(Me.pnlTitle, "pnlTitle")
        Me.pnlTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.pnlTitle.Name = "pnlTitle"
        '
        'lblTitle
        '
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        Me.lblTitle.ForeColor = System.Drawing.Color.Black
        Me.lblTitle.Name = "lblTitle"
        '
        'picMaxMin
        '
        resources.ApplyResources(Me.picMaxMin, "picMaxMin")
        Me.picMaxMin.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.picMaxMin.Name = "picMaxMin"
        Me.picMaxMin.TabStop = False
        '
        'pnlRight
        '
        Me.pnlRight.BackColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(182, Byte), Integer))
        resources.ApplyResources(Me.pnlRight, "pnlRight")
        Me.pnlRight.Name = "pnlRight"
        '
        'btnAdvanced
        '
        Me.btnAdvanced.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.btnAdvanced, "btnAdvanced")
        Me.btnAdvanced.Name = "btnAdvanced"
        Me.btnAdvanced.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'cboServer
        '
        Me.cboServer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboServer.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.cboServer.FormattingEnabled = True
        resources.ApplyResources(Me.cboServer, "cboServer")
        Me.cboServer.Name = "cboServer"
        '
        'cboCamera
        '
        Me.cboCamera.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCamera.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.cboCamera.FormattingEnabled = True
        resources.ApplyResources(Me.cboCamera, "cboCamera")
        Me.cboCamera.Name = "cboCamera"
        '
        'lblCamera
        '
        Me.lblCamera.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.lblCamera, "lblCamera")
        Me.lblCamera.Name = "lblCamera"
        '
        'btnBasic
        '
        Me.btnBasic.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.btnBasic, "btnBasic")
        Me.btnBasic.Name = "btnBasic"
        Me.btnBasic.UseVisualStyleBackColor = True
        '
        'clstCameras
        '
        Me.clstCameras.CheckOnClick = True
        Me.clstCameras.FormattingEnabled = True
        resources.ApplyResources(Me.clstCameras, "clstCameras")
        Me.clstCameras.Name = "clstCameras"
        '
        'lblCameras
        '
        Me.lblCameras.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.lblCameras, "lblCameras")
        Me.lblCameras.Name = "lblCameras"
        '
        'chkMinMotion
        '
        resources.ApplyResources(Me.chkMinMotion, "chkMinMotion")
        Me.chkMinMotion.ForeColor = System.Drawing.Color.Black
        Me.chkMinMotion.Name = "chkMinMotion"
        Me.chkMinMotion.UseVisualStyleBackColor = True
        '
        'numMotion
        '
        resources.ApplyResources(Me.numMotion, "numMotion")
        Me.numMotion.Name = "numMotion"
        Me.numMotion.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'lblPercent
        '
        resources.ApplyResources(Me.lblPercent, "lblPercent")
        Me.lblPercent.Name = "lblPercent"
        '
        'btnReload2
        '
        resources.ApplyResources(Me.btnReload2, "btnReload2")
        Me.btnReload2.ForeColor = System.Drawing.Color.Black
        Me.btnReload2.Name = "btnReload2"
        Me.btnReload2.UseVisualStyleBackColor = True
        '
        'btnAll
        '
        Me.btnAll.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.btnAll, "btnAll")
        Me.btnAll.Name = "btnAll"
        Me.btnAll.Tag = "1"
        Me.btnAll.UseVisualStyleBackColor = True
        '
        'cboTypes
        '
        resources.ApplyResources(Me.cboTypes, "cboTypes")
        Me.cboTypes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTypes.FormattingEnabled = True
        Me.cboTypes.Items.AddRange(New Object() {resources.GetString("cboTypes.Items"), resources.GetString("cboTypes.Items1"), resources.GetString("cboTypes.Items2"), resources.GetString("cboTypes.Items3"), resources.GetString("cboTypes.Items4"), resources.GetString("cboTypes.Items5")})
        Me.cboTypes.Name = "cboTypes"
        '
        'dgLPR
        '
        Me.dgLPR.AllowUserToAddRows = False
        Me.dgLPR.AllowUserToDeleteRows = False
        Me.dgLPR.AllowUserToResizeRows = False
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(247, Byte), Integer))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(148, Byte), Integer), CType(CType(160, Byte), Integer))
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(225, Byte), Integer))
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.dgLPR.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle5
        resources.ApplyResources(Me.dgLPR, "dgLPR")
        Me.dgLPR.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.dgLPR.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgLPR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLPR.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmLprID, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn6, Me.DataGridViewTextBoxColumn5})
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(225, Byte), Integer))
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgLPR.DefaultCellStyle = DataGridViewCellStyle6
        Me.dgLPR.MultiSelect = False
        Me.dgLPR.Name = "dgLPR"
        Me.dgLPR.ReadOnly = True
        Me.dgLPR.RowHeadersVisible = False
        Me.dgLPR.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'clmLprID
        '
        resources.ApplyResources(Me.clmLprID, "clmLprID")
        Me.clmLprID.Name = "clmLprID"
        Me.clmLprID.ReadOnly = True
        '
        'DataGridViewTextBoxColumn2
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn2, "DataGridViewTextBoxColumn2")
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        '
        'DataGridViewTextBoxColumn3
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn3, "DataGridViewTextBoxColumn3")
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        '
        'DataGridViewTextBoxColumn4
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn4, "DataGridViewTextBoxColumn4")
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        '
        'DataGridViewTextBoxColumn6
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn6, "DataGridViewTextBoxColumn6")
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        '
        'DataGridViewTextBoxColumn5
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn5, "DataGridViewTextBoxColumn5")
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        '
        'pnlEvents
        '
        resources.ApplyResources(Me.pnlEvents, "pnlEvents")
        Me.pnlEvents.Controls.Add(Me.btnReload2)
        Me.pnlEvents.Controls.Add(Me.dgEvents)
        Me.pnlEvents.Name = "pnlEvents"
        '
        'pnlLPR
        '
        resources.ApplyResources(Me.pnlLPR, "pnlLPR")
        Me.pnlLPR.Controls.Add(Me.Label2)
        Me.pnlLPR.Controls.Add(Me.txtPlate)
        Me.pnlLPR.Controls.Add(Me.btnSearch)
        Me.pnlLPR.Controls.Add(Me.dgLPR)
        Me.pnlLPR.ForeColor = System.Drawing.Color.Black
        Me.pnlLPR.Name = "pnlLPR"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtPlate
        '
        resources.ApplyResources(Me.txtPlate, "txtPlate")
        Me.txtPlate.Name = "txtPlate"
        '
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.ForeColor = System.Drawing.Color.Black
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'trcTimes
        '
        Me.trcTimes.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.trcTimes.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.trcTimes, "trcTimes")
        Me.trcTimes.Name = "trcTimes"
        '
        'MotionEventControl
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.Controls.Add(Me.pnlEvents)
        Me.Controls.Add(Me.pnlLPR)
        Me.Controls.Add(Me.cboTypes)
        Me.Controls.Add(Me.btnAll)
        Me.Controls.Add(Me.lblPercent)
        Me.Controls.Add(Me.numMotion)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboServer)
        Me.Controls.Add(Me.cboCamera)
        Me.Controls.Add(Me.lblCamera)
        Me.Controls.Add(Me.btnAdvanced)
        Me.Controls.Add(Me.pnlRight)
        Me.Controls.Add(Me.pnlTitle)
        Me.Controls.Add(Me.btnReload)
        Me.Controls.Add(Me.trcTimes)
        Me.Controls.Add(Me.chkMinMotion)
        Me.Controls.Add(Me.lblCameras)
        Me.Controls.Add(Me.clstCameras)
        Me.Controls.Add(Me.btnBasic)
        Me.Name = "MotionEventControl"
        CType(Me.dgEvents, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        CType(Me.picMaxMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMotion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgLPR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlEvents.ResumeLayout(False)
        Me.pnlLPR.ResumeLayout(False)
        Me.pnlLPR.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents trcTimes As Elvivex.UI.TimeRestrictionsControl
    Friend WithEvents dgEvents As System.Windows.Forms.DataGridView
    Friend WithEvents btnReload As System.Windows.Forms.Button
    Friend WithEvents pnlTitle As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents picMaxMin As System.Windows.Forms.PictureBox
    Friend WithEvents pnlRight As System.Windows.Forms.Panel
    Friend WithEvents btnAdvanced As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboServer As System.Windows.Forms.ComboBox
    Friend WithEvents cboCamera As System.Windows.Forms.ComboBox
    Friend WithEvents lblCamera As System.Windows.Forms.Label
    Friend WithEvents btnBasic As System.Windows.Forms.Button
    Friend WithEvents clstCameras As System.Windows.Forms.CheckedListBox
    Friend WithEvents lblCameras As System.Windows.Forms.Label
    Friend WithEvents chkMinMotion As System.Windows.Forms.CheckBox
    Friend WithEvents numMotion As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblPercent As System.Windows.Forms.Label
    Friend WithEvents clmVID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmDay As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmStartTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmMotion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmFile As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmCamera As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnReload2 As System.Windows.Forms.Button
    Friend WithEvents btnAll As System.Windows.Forms.Button
    Friend WithEvents cboTypes As System.Windows.Forms.ComboBox
    Friend WithEvents dgLPR As System.Windows.Forms.DataGridView
    Friend WithEvents clmLprID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents pnlEvents As System.Windows.Forms.Panel
    Friend WithEvents pnlLPR As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtPlate As System.Windows.Forms.TextBox
    Friend WithEvents btnSearch As System.Windows.Forms.Button

End Class
