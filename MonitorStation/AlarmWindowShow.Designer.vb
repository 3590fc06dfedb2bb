<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AlarmWindowShow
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
        Me.pnlWindow0 = New System.Windows.Forms.Panel()
        Me.pnlDisplay0 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtCam0 = New System.Windows.Forms.TextBox()
        Me.txtAlarm0 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblWindow0 = New System.Windows.Forms.Label()
        Me.pnlWindow1 = New System.Windows.Forms.Panel()
        Me.pnlDisplay1 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtCam1 = New System.Windows.Forms.TextBox()
        Me.txtAlarm1 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblWindow1 = New System.Windows.Forms.Label()
        Me.pnlWindow2 = New System.Windows.Forms.Panel()
        Me.pnlDisplay2 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtCam2 = New System.Windows.Forms.TextBox()
        Me.txtAlarm2 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblWindow2 = New System.Windows.Forms.Label()
        Me.pnlWindow3 = New System.Windows.Forms.Panel()
        Me.pnlDisplay3 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtCam3 = New System.Windows.Forms.TextBox()
        Me.txtAlarm3 = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.lblWindow3 = New System.Windows.Forms.Label()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.dgAlarms = New System.Windows.Forms.DataGridView()
        Me.txtControl = New System.Windows.Forms.TextBox()
        Me.tmrDisplay = New System.Windows.Forms.Timer(Me.components)
        Me.clmID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmAlarm = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmIgnore = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.clmAcknowledge = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.clmNotes = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.pnlWindow0.SuspendLayout()
        Me.pnlDisplay0.SuspendLayout()
        Me.pnlWindow1.SuspendLayout()
        Me.pnlDisplay1.SuspendLayout()
        Me.pnlWindow2.SuspendLayout()
        Me.pnlDisplay2.SuspendLayout()
        Me.pnlWindow3.SuspendLayout()
        Me.pnlDisplay3.SuspendLayout()
        CType(Me.dgAlarms, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlWindow0
        '
        Me.pnlWindow0.BackColor = System.Drawing.SystemColors.HotTrack
        Me.pnlWindow0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlWindow0.Controls.Add(Me.pnlDisplay0)
        Me.pnlWindow0.Controls.Add(Me.lblWindow0)
        Me.pnlWindow0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlWindow0.Location = New System.Drawing.Point(12, 12)
        Me.pnlWindow0.Name = "pnlWindow0"
        Me.pnlWindow0.Size = New System.Drawing.Size(407, 348)
        Me.pnlWindow0.TabIndex = 0
        Me.pnlWindow0.Tag = "1"
        '
        'pnlDisplay0
        '
        Me.pnlDisplay0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlDisplay0.BackColor = System.Drawing.Color.White
        Me.pnlDisplay0.Controls.Add(Me.Label1)
        Me.pnlDisplay0.Controls.Add(Me.txtCam0)
        Me.pnlDisplay0.Controls.Add(Me.txtAlarm0)
        Me.pnlDisplay0.Controls.Add(Me.Label5)
        Me.pnlDisplay0.Controls.Add(Me.Label6)
        Me.pnlDisplay0.Location = New System.Drawing.Point(0, 286)
        Me.pnlDisplay0.Name = "pnlDisplay0"
        Me.pnlDisplay0.Size = New System.Drawing.Size(405, 60)
        Me.pnlDisplay0.TabIndex = 6
        Me.pnlDisplay0.Tag = ""
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(7, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(33, 37)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "1"
        '
        'txtCam0
        '
        Me.txtCam0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCam0.Location = New System.Drawing.Point(96, 12)
        Me.txtCam0.Name = "txtCam0"
        Me.txtCam0.ReadOnly = True
        Me.txtCam0.Size = New System.Drawing.Size(304, 20)
        Me.txtCam0.TabIndex = 4
        Me.txtCam0.TabStop = False
        '
        'txtAlarm0
        '
        Me.txtAlarm0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAlarm0.Location = New System.Drawing.Point(96, 38)
        Me.txtAlarm0.Name = "txtAlarm0"
        Me.txtAlarm0.ReadOnly = True
        Me.txtAlarm0.Size = New System.Drawing.Size(304, 20)
        Me.txtAlarm0.TabIndex = 5
        Me.txtAlarm0.TabStop = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(57, 41)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(33, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Alarm"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(47, 15)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(43, 13)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Camera"
        '
        'lblWindow0
        '
        Me.lblWindow0.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblWindow0.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblWindow0.Location = New System.Drawing.Point(3, 3)
        Me.lblWindow0.Name = "lblWindow0"
        Me.lblWindow0.Size = New System.Drawing.Size(397, 278)
        Me.lblWindow0.TabIndex = 1
        Me.lblWindow0.Tag = "0"
        '
        'pnlWindow1
        '
        Me.pnlWindow1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlWindow1.Controls.Add(Me.pnlDisplay1)
        Me.pnlWindow1.Controls.Add(Me.lblWindow1)
        Me.pnlWindow1.Location = New System.Drawing.Point(425, 12)
        Me.pnlWindow1.Name = "pnlWindow1"
        Me.pnlWindow1.Size = New System.Drawing.Size(407, 348)
        Me.pnlWindow1.TabIndex = 1
        Me.pnlWindow1.Tag = "2"
        '
        'pnlDisplay1
        '
        Me.pnlDisplay1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlDisplay1.BackColor = System.Drawing.Color.White
        Me.pnlDisplay1.Controls.Add(Me.Label2)
        Me.pnlDisplay1.Controls.Add(Me.txtCam1)
        Me.pnlDisplay1.Controls.Add(Me.txtAlarm1)
        Me.pnlDisplay1.Controls.Add(Me.Label7)
        Me.pnlDisplay1.Controls.Add(Me.Label8)
        Me.pnlDisplay1.Location = New System.Drawing.Point(0, 286)
        Me.pnlDisplay1.Name = "pnlDisplay1"
        Me.pnlDisplay1.Size = New System.Drawing.Size(405, 60)
        Me.pnlDisplay1.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(7, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 37)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "2"
        '
        'txtCam1
        '
        Me.txtCam1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCam1.Location = New System.Drawing.Point(96, 12)
        Me.txtCam1.Name = "txtCam1"
        Me.txtCam1.ReadOnly = True
        Me.txtCam1.Size = New System.Drawing.Size(304, 20)
        Me.txtCam1.TabIndex = 4
        Me.txtCam1.TabStop = False
        '
        'txtAlarm1
        '
        Me.txtAlarm1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAlarm1.Location = New System.Drawing.Point(96, 38)
        Me.txtAlarm1.Name = "txtAlarm1"
        Me.txtAlarm1.ReadOnly = True
        Me.txtAlarm1.Size = New System.Drawing.Size(304, 20)
        Me.txtAlarm1.TabIndex = 5
        Me.txtAlarm1.TabStop = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(57, 41)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(33, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Alarm"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(47, 15)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(43, 13)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Camera"
        '
        'lblWindow1
        '
        Me.lblWindow1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblWindow1.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblWindow1.Location = New System.Drawing.Point(3, 2)
        Me.lblWindow1.Name = "lblWindow1"
        Me.lblWindow1.Size = New System.Drawing.Size(397, 279)
        Me.lblWindow1.TabIndex = 0
        Me.lblWindow1.Tag = "1"
        '
        'pnlWindow2
        '
        Me.pnlWindow2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlWindow2.Controls.Add(Me.pnlDisplay2)
        Me.pnlWindow2.Controls.Add(Me.lblWindow2)
        Me.pnlWindow2.Location = New System.Drawing.Point(12, 366)
        Me.pnlWindow2.Name = "pnlWindow2"
        Me.pnlWindow2.Size = New System.Drawing.Size(407, 348)
        Me.pnlWindow2.TabIndex = 3
        Me.pnlWindow2.Tag = "3"
        '
        'pnlDisplay2
        '
        Me.pnlDisplay2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlDisplay2.BackColor = System.Drawing.Color.White
        Me.pnlDisplay2.Controls.Add(Me.Label3)
        Me.pnlDisplay2.Controls.Add(Me.txtCam2)
        Me.pnlDisplay2.Controls.Add(Me.txtAlarm2)
        Me.pnlDisplay2.Controls.Add(Me.Label9)
        Me.pnlDisplay2.Controls.Add(Me.Label10)
        Me.pnlDisplay2.Location = New System.Drawing.Point(0, 286)
        Me.pnlDisplay2.Name = "pnlDisplay2"
        Me.pnlDisplay2.Size = New System.Drawing.Size(405, 60)
        Me.pnlDisplay2.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(7, 14)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 37)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "3"
        '
        'txtCam2
        '
        Me.txtCam2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCam2.Location = New System.Drawing.Point(96, 12)
        Me.txtCam2.Name = "txtCam2"
        Me.txtCam2.ReadOnly = True
        Me.txtCam2.Size = New System.Drawing.Size(304, 20)
        Me.txtCam2.TabIndex = 4
        Me.txtCam2.TabStop = False
        '
        'txtAlarm2
        '
        Me.txtAlarm2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAlarm2.Location = New System.Drawing.Point(96, 38)
        Me.txtAlarm2.Name = "txtAlarm2"
        Me.txtAlarm2.ReadOnly = True
        Me.txtAlarm2.Size = New System.Drawing.Size(304, 20)
        Me.txtAlarm2.TabIndex = 5
        Me.txtAlarm2.TabStop = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(57, 41)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(33, 13)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Alarm"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(47, 15)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(43, 13)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "Camera"
        '
        'lblWindow2
        '
        Me.lblWindow2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblWindow2.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblWindow2.Location = New System.Drawing.Point(3, 3)
        Me.lblWindow2.Name = "lblWindow2"
        Me.lblWindow2.Size = New System.Drawing.Size(397, 279)
        Me.lblWindow2.TabIndex = 1
        Me.lblWindow2.Tag = "2"
        '
        'pnlWindow3
        '
        Me.pnlWindow3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlWindow3.Controls.Add(Me.pnlDisplay3)
        Me.pnlWindow3.Controls.Add(Me.lblWindow3)
        Me.pnlWindow3.Location = New System.Drawing.Point(425, 366)
        Me.pnlWindow3.Name = "pnlWindow3"
        Me.pnlWindow3.Size = New System.Drawing.Size(407, 348)
        Me.pnlWindow3.TabIndex = 2
        Me.pnlWindow3.Tag = "4"
        '
        'pnlDisplay3
        '
        Me.pnlDisplay3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlDisplay3.BackColor = System.Drawing.Color.White
        Me.pnlDisplay3.Controls.Add(Me.Label4)
        Me.pnlDisplay3.Controls.Add(Me.txtCam3)
        Me.pnlDisplay3.Controls.Add(Me.txtAlarm3)
        Me.pnlDisplay3.Controls.Add(Me.Label11)
        Me.pnlDisplay3.Controls.Add(Me.Label12)
        Me.pnlDisplay3.Location = New System.Drawing.Point(0, 286)
        Me.pnlDisplay3.Name = "pnlDisplay3"
        Me.pnlDisplay3.Size = New System.Drawing.Size(405, 60)
        Me.pnlDisplay3.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(7, 14)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(35, 37)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "4"
        '
        'txtCam3
        '
        Me.txtCam3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCam3.Location = New System.Drawing.Point(96, 12)
        Me.txtCam3.Name = "txtCam3"
        Me.txtCam3.ReadOnly = True
        Me.txtCam3.Size = New System.Drawing.Size(304, 20)
        Me.txtCam3.TabIndex = 4
        Me.txtCam3.TabStop = False
        '
        'txtAlarm3
        '
        Me.txtAlarm3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAlarm3.Location = New System.Drawing.Point(96, 38)
        Me.txtAlarm3.Name = "txtAlarm3"
        Me.txtAlarm3.ReadOnly = True
        Me.txtAlarm3.Size = New System.Drawing.Size(304, 20)
        Me.txtAlarm3.TabIndex = 5
        Me.txtAlarm3.TabStop = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(57, 41)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(33, 13)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "Alarm"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(47, 15)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(43, 13)
        Me.Label12.TabIndex = 3
        Me.Label12.Text = "Camera"
        '
        'lblWindow3
        '
        Me.lblWindow3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblWindow3.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblWindow3.Location = New System.Drawing.Point(3, 3)
        Me.lblWindow3.Name = "lblWindow3"
        Me.lblWindow3.Size = New System.Drawing.Size(397, 279)
        Me.lblWindow3.TabIndex = 1
        Me.lblWindow3.Tag = "3"
        '
        'btnExit
        '
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.Location = New System.Drawing.Point(758, 796)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(75, 23)
        Me.btnExit.TabIndex = 4
        Me.btnExit.Text = "Exit"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'dgAlarms
        '
        Me.dgAlarms.AllowUserToAddRows = False
        Me.dgAlarms.AllowUserToDeleteRows = False
        Me.dgAlarms.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgAlarms.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmID, Me.clmTime, Me.clmAlarm, Me.clmIgnore, Me.clmAcknowledge, Me.clmNotes})
        Me.dgAlarms.Location = New System.Drawing.Point(12, 720)
        Me.dgAlarms.Name = "dgAlarms"
        Me.dgAlarms.RowHeadersVisible = False
        Me.dgAlarms.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgAlarms.Size = New System.Drawing.Size(727, 99)
        Me.dgAlarms.TabIndex = 5
        '
        'txtControl
        '
        Me.txtControl.Location = New System.Drawing.Point(900, -12)
        Me.txtControl.Name = "txtControl"
        Me.txtControl.Size = New System.Drawing.Size(100, 20)
        Me.txtControl.TabIndex = 0
        '
        'tmrDisplay
        '
        Me.tmrDisplay.Interval = 300
        '
        'clmID
        '
        Me.clmID.HeaderText = "ID"
        Me.clmID.Name = "clmID"
        Me.clmID.ReadOnly = True
        Me.clmID.Visible = False
        '
        'clmTime
        '
        Me.clmTime.HeaderText = "Time"
        Me.clmTime.Name = "clmTime"
        Me.clmTime.ReadOnly = True
        '
        'clmAlarm
        '
        Me.clmAlarm.FillWeight = 300.0!
        Me.clmAlarm.HeaderText = "Alarm"
        Me.clmAlarm.Name = "clmAlarm"
        Me.clmAlarm.ReadOnly = True
        Me.clmAlarm.Width = 300
        '
        'clmIgnore
        '
        Me.clmIgnore.FillWeight = 50.0!
        Me.clmIgnore.HeaderText = "Ignore"
        Me.clmIgnore.Name = "clmIgnore"
        Me.clmIgnore.ReadOnly = True
        Me.clmIgnore.Visible = False
        Me.clmIgnore.Width = 50
        '
        'clmAcknowledge
        '
        Me.clmAcknowledge.FillWeight = 50.0!
        Me.clmAcknowledge.HeaderText = "Ack"
        Me.clmAcknowledge.Name = "clmAcknowledge"
        Me.clmAcknowledge.Width = 50
        '
        'clmNotes
        '
        Me.clmNotes.FillWeight = 270.0!
        Me.clmNotes.HeaderText = "Notes"
        Me.clmNotes.Name = "clmNotes"
        Me.clmNotes.ReadOnly = True
        Me.clmNotes.Width = 270
        '
        'AlarmWindowShow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(845, 831)
        Me.Controls.Add(Me.txtControl)
        Me.Controls.Add(Me.dgAlarms)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.pnlWindow2)
        Me.Controls.Add(Me.pnlWindow3)
        Me.Controls.Add(Me.pnlWindow1)
        Me.Controls.Add(Me.pnlWindow0)
        Me.Name = "AlarmWindowShow"
        Me.Text = "Alarm Window Display"
        Me.pnlWindow0.ResumeLayout(False)
        Me.pnlDisplay0.ResumeLayout(False)
        Me.pnlDisplay0.PerformLayout()
        Me.pnlWindow1.ResumeLayout(False)
        Me.pnlDisplay1.ResumeLayout(False)
        Me.pnlDisplay1.PerformLayout()
        Me.pnlWindow2.ResumeLayout(False)
        Me.pnlDisplay2.ResumeLayout(False)
        Me.pnlDisplay2.PerformLayout()
        Me.pnlWindow3.ResumeLayout(False)
        Me.pnlDisplay3.ResumeLayout(False)
        Me.pnlDisplay3.PerformLayout()
        CType(Me.dgAlarms, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlWindow0 As System.Windows.Forms.Panel
    Friend WithEvents lblWindow0 As System.Windows.Forms.Label
    Friend WithEvents pnlWindow1 As System.Windows.Forms.Panel
    Friend WithEvents lblWindow1 As System.Windows.Forms.Label
    Friend WithEvents pnlWindow2 As System.Windows.Forms.Panel
    Friend WithEvents lblWindow2 As System.Windows.Forms.Label
    Friend WithEvents pnlWindow3 As System.Windows.Forms.Panel
    Friend WithEvents lblWindow3 As System.Windows.Forms.Label
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents txtAlarm0 As System.Windows.Forms.TextBox
    Friend WithEvents txtCam0 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents dgAlarms As System.Windows.Forms.DataGridView
    Friend WithEvents pnlDisplay0 As System.Windows.Forms.Panel
    Friend WithEvents pnlDisplay1 As System.Windows.Forms.Panel
    Friend WithEvents txtCam1 As System.Windows.Forms.TextBox
    Friend WithEvents txtAlarm1 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents pnlDisplay2 As System.Windows.Forms.Panel
    Friend WithEvents txtCam2 As System.Windows.Forms.TextBox
    Friend WithEvents txtAlarm2 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents pnlDisplay3 As System.Windows.Forms.Panel
    Friend WithEvents txtCam3 As System.Windows.Forms.TextBox
    Friend WithEvents txtAlarm3 As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtControl As System.Windows.Forms.TextBox
    Friend WithEvents tmrDisplay As System.Windows.Forms.Timer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents clmID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmAlarm As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmIgnore As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents clmAcknowledge As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents clmNotes As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
