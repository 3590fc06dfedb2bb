<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GuardTourForm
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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.txtNotes = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtRoom = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtFloor = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtBuilding = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtCameraName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnCameraDetails = New System.Windows.Forms.Button()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.gridMotionEvents = New System.Windows.Forms.DataGridView()
        Me.clmLogID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDay = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmPercent = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmFile = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmCamera = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.lblValidation = New System.Windows.Forms.Label()
        Me.btnFinish = New System.Windows.Forms.Button()
        Me.pnlVideo = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.dtLastImageReceived = New System.Windows.Forms.DateTimePicker()
        Me.dtCurrentTime = New System.Windows.Forms.DateTimePicker()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Panel7.SuspendLayout()
        Me.Panel6.SuspendLayout()
        CType(Me.gridMotionEvents, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.txtNotes)
        Me.Panel7.Controls.Add(Me.Label7)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel7.Location = New System.Drawing.Point(0, 275)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Padding = New System.Windows.Forms.Padding(0, 20, 0, 0)
        Me.Panel7.Size = New System.Drawing.Size(400, 137)
        Me.Panel7.TabIndex = 1
        '
        'txtNotes
        '
        Me.txtNotes.AcceptsReturn = True
        Me.txtNotes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtNotes.Location = New System.Drawing.Point(0, 37)
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.Size = New System.Drawing.Size(400, 100)
        Me.txtNotes.TabIndex = 0
        '
        'Label7
        '
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label7.Location = New System.Drawing.Point(0, 20)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(400, 17)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Notes"
        '
        'txtRoom
        '
        Me.txtRoom.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRoom.Location = New System.Drawing.Point(459, 38)
        Me.txtRoom.Name = "txtRoom"
        Me.txtRoom.ReadOnly = True
        Me.txtRoom.Size = New System.Drawing.Size(113, 20)
        Me.txtRoom.TabIndex = 4
        Me.txtRoom.TabStop = False
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.Location = New System.Drawing.Point(414, 38)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(39, 20)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Room"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtFloor
        '
        Me.txtFloor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFloor.Location = New System.Drawing.Point(299, 38)
        Me.txtFloor.Name = "txtFloor"
        Me.txtFloor.ReadOnly = True
        Me.txtFloor.Size = New System.Drawing.Size(109, 20)
        Me.txtFloor.TabIndex = 3
        Me.txtFloor.TabStop = False
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(257, 38)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(36, 20)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Floor"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtBuilding
        '
        Me.txtBuilding.Location = New System.Drawing.Point(98, 38)
        Me.txtBuilding.Name = "txtBuilding"
        Me.txtBuilding.ReadOnly = True
        Me.txtBuilding.Size = New System.Drawing.Size(157, 20)
        Me.txtBuilding.TabIndex = 2
        Me.txtBuilding.TabStop = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(38, 38)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 20)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Building"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCameraName
        '
        Me.txtCameraName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCameraName.Location = New System.Drawing.Point(98, 12)
        Me.txtCameraName.Name = "txtCameraName"
        Me.txtCameraName.ReadOnly = True
        Me.txtCameraName.Size = New System.Drawing.Size(310, 20)
        Me.txtCameraName.TabIndex = 0
        Me.txtCameraName.TabStop = False
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Camera Name"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(400, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Last Motion Events"
        '
        'btnNext
        '
        Me.btnNext.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnNext.Location = New System.Drawing.Point(325, 10)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 53)
        Me.btnNext.TabIndex = 1
        Me.btnNext.Text = "Next >"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnCameraDetails
        '
        Me.btnCameraDetails.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCameraDetails.Location = New System.Drawing.Point(417, 11)
        Me.btnCameraDetails.Name = "btnCameraDetails"
        Me.btnCameraDetails.Size = New System.Drawing.Size(155, 23)
        Me.btnCameraDetails.TabIndex = 1
        Me.btnCameraDetails.Text = "Camera Details"
        Me.btnCameraDetails.UseVisualStyleBackColor = True
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.gridMotionEvents)
        Me.Panel6.Controls.Add(Me.Panel7)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel6.Location = New System.Drawing.Point(0, 17)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(400, 412)
        Me.Panel6.TabIndex = 1
        '
        'gridMotionEvents
        '
        Me.gridMotionEvents.AllowUserToAddRows = False
        Me.gridMotionEvents.AllowUserToDeleteRows = False
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(247, Byte), Integer))
        DataGridViewCellStyle6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(148, Byte), Integer), CType(CType(160, Byte), Integer))
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(225, Byte), Integer))
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.gridMotionEvents.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle6
        Me.gridMotionEvents.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridMotionEvents.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmLogID, Me.clmDay, Me.clmTime, Me.clmPercent, Me.clmFile, Me.clmCamera})
        Me.gridMotionEvents.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridMotionEvents.Location = New System.Drawing.Point(0, 0)
        Me.gridMotionEvents.Name = "gridMotionEvents"
        Me.gridMotionEvents.ReadOnly = True
        Me.gridMotionEvents.RowHeadersVisible = False
        Me.gridMotionEvents.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.gridMotionEvents.Size = New System.Drawing.Size(400, 275)
        Me.gridMotionEvents.TabIndex = 0
        Me.gridMotionEvents.TabStop = False
        '
        'clmLogID
        '
        Me.clmLogID.HeaderText = "Log ID"
        Me.clmLogID.Name = "clmLogID"
        Me.clmLogID.ReadOnly = True
        Me.clmLogID.Visible = False
        '
        'clmDay
        '
        DataGridViewCellStyle7.Format = "d"
        DataGridViewCellStyle7.NullValue = Nothing
        Me.clmDay.DefaultCellStyle = DataGridViewCellStyle7
        Me.clmDay.HeaderText = "Day"
        Me.clmDay.Name = "clmDay"
        Me.clmDay.ReadOnly = True
        Me.clmDay.Width = 75
        '
        'clmTime
        '
        DataGridViewCellStyle4.Format = "T"
        DataGridViewCellStyle4.NullValue = Nothing
        Me.clmTime.DefaultCellStyle = DataGridViewCellStyle4
        Me.clmTime.HeaderText = "Time"
        Me.clmTime.Name = "clmTime"
        Me.clmTime.ReadOnly = True
        Me.clmTime.Width = 60
        '
        'clmPercent
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.clmPercent.DefaultCellStyle = DataGridViewCellStyle5
        Me.clmPercent.HeaderText = "%"
        Me.clmPercent.Name = "clmPercent"
        Me.clmPercent.ReadOnly = True
        Me.clmPercent.Width = 25
        '
        'clmFile
        '
        Me.clmFile.HeaderText = "File"
        Me.clmFile.Name = "clmFile"
        Me.clmFile.ReadOnly = True
        Me.clmFile.Width = 75
        '
        'clmCamera
        '
        Me.clmCamera.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.clmCamera.HeaderText = "Camera"
        Me.clmCamera.Name = "clmCamera"
        Me.clmCamera.ReadOnly = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Panel6)
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Panel3.Controls.Add(Me.Panel8)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel3.Location = New System.Drawing.Point(596, 51)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(400, 492)
        Me.Panel3.TabIndex = 5
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.lblValidation)
        Me.Panel8.Controls.Add(Me.btnFinish)
        Me.Panel8.Controls.Add(Me.btnNext)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel8.Location = New System.Drawing.Point(0, 429)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Padding = New System.Windows.Forms.Padding(0, 10, 0, 0)
        Me.Panel8.Size = New System.Drawing.Size(400, 63)
        Me.Panel8.TabIndex = 2
        '
        'lblValidation
        '
        Me.lblValidation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblValidation.ForeColor = System.Drawing.Color.Red
        Me.lblValidation.Location = New System.Drawing.Point(0, 10)
        Me.lblValidation.Name = "lblValidation"
        Me.lblValidation.Padding = New System.Windows.Forms.Padding(0, 0, 10, 0)
        Me.lblValidation.Size = New System.Drawing.Size(250, 53)
        Me.lblValidation.TabIndex = 7
        Me.lblValidation.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnFinish
        '
        Me.btnFinish.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnFinish.Location = New System.Drawing.Point(250, 10)
        Me.btnFinish.Name = "btnFinish"
        Me.btnFinish.Size = New System.Drawing.Size(75, 53)
        Me.btnFinish.TabIndex = 0
        Me.btnFinish.Text = "Finish"
        Me.btnFinish.UseVisualStyleBackColor = True
        Me.btnFinish.Visible = False
        '
        'pnlVideo
        '
        Me.pnlVideo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlVideo.BackColor = System.Drawing.Color.Black
        Me.pnlVideo.Location = New System.Drawing.Point(0, 0)
        Me.pnlVideo.Name = "pnlVideo"
        Me.pnlVideo.Size = New System.Drawing.Size(572, 429)
        Me.pnlVideo.TabIndex = 0
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.txtRoom)
        Me.Panel5.Controls.Add(Me.Label5)
        Me.Panel5.Controls.Add(Me.txtFloor)
        Me.Panel5.Controls.Add(Me.Label4)
        Me.Panel5.Controls.Add(Me.txtBuilding)
        Me.Panel5.Controls.Add(Me.Label3)
        Me.Panel5.Controls.Add(Me.txtCameraName)
        Me.Panel5.Controls.Add(Me.Label2)
        Me.Panel5.Controls.Add(Me.btnCameraDetails)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel5.Location = New System.Drawing.Point(0, 429)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Padding = New System.Windows.Forms.Padding(12)
        Me.Panel5.Size = New System.Drawing.Size(572, 63)
        Me.Panel5.TabIndex = 1
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.pnlVideo)
        Me.Panel2.Controls.Add(Me.Panel5)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(12, 51)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(0, 0, 12, 0)
        Me.Panel2.Size = New System.Drawing.Size(584, 492)
        Me.Panel2.TabIndex = 4
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(278, 8)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(113, 20)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "Last Image Received"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(5, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(67, 20)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "Current Time"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dtLastImageReceived
        '
        Me.dtLastImageReceived.CustomFormat = "h:mm:ss tt M/d/yy"
        Me.dtLastImageReceived.Enabled = False
        Me.dtLastImageReceived.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtLastImageReceived.Location = New System.Drawing.Point(397, 9)
        Me.dtLastImageReceived.Name = "dtLastImageReceived"
        Me.dtLastImageReceived.Size = New System.Drawing.Size(175, 20)
        Me.dtLastImageReceived.TabIndex = 1
        Me.dtLastImageReceived.TabStop = False
        '
        'dtCurrentTime
        '
        Me.dtCurrentTime.CustomFormat = "h:mm:ss tt M/d/yy"
        Me.dtCurrentTime.Enabled = False
        Me.dtCurrentTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtCurrentTime.Location = New System.Drawing.Point(78, 9)
        Me.dtCurrentTime.Name = "dtCurrentTime"
        Me.dtCurrentTime.Size = New System.Drawing.Size(175, 20)
        Me.dtCurrentTime.TabIndex = 0
        Me.dtCurrentTime.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.dtLastImageReceived)
        Me.Panel1.Controls.Add(Me.dtCurrentTime)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(984, 39)
        Me.Panel1.TabIndex = 0
        '
        'Timer1
        '
        '
        'GuardTourForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 555)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "GuardTourForm"
        Me.Padding = New System.Windows.Forms.Padding(12)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Guard Tour"
        Me.TopMost = True
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        CType(Me.gridMotionEvents, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents txtNotes As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtRoom As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtFloor As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtBuilding As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtCameraName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnCameraDetails As System.Windows.Forms.Button
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents gridMotionEvents As System.Windows.Forms.DataGridView
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents pnlVideo As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents dtLastImageReceived As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtCurrentTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnFinish As System.Windows.Forms.Button
    Friend WithEvents lblValidation As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents clmLogID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmDay As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmPercent As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmFile As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmCamera As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
