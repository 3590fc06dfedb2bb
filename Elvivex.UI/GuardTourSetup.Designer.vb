<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GuardTourSetup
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rdoScheduleRecurring = New System.Windows.Forms.RadioButton()
        Me.numInterval = New System.Windows.Forms.NumericUpDown()
        Me.dtStartTime = New System.Windows.Forms.DateTimePicker()
        Me.dtEndTime = New System.Windows.Forms.DateTimePicker()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.rdoScheduleOnceDaily = New System.Windows.Forms.RadioButton()
        Me.dtSingleTime = New System.Windows.Forms.DateTimePicker()
        Me.rdoScheduleOnDemand = New System.Windows.Forms.RadioButton()
        Me.chkRequireInput = New System.Windows.Forms.CheckBox()
        Me.rdoOptionGroup = New System.Windows.Forms.RadioButton()
        Me.lstGroups = New System.Windows.Forms.CheckedListBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.lblGuardTourID = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.rdoOptionAllUsers = New System.Windows.Forms.RadioButton()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.txtTourName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.tvCameras = New System.Windows.Forms.TreeView()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.rdoOptionUser = New System.Windows.Forms.RadioButton()
        Me.lstUsers = New System.Windows.Forms.CheckedListBox()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.GroupBox1.SuspendLayout()
        CType(Me.numInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdoScheduleRecurring)
        Me.GroupBox1.Controls.Add(Me.numInterval)
        Me.GroupBox1.Controls.Add(Me.dtStartTime)
        Me.GroupBox1.Controls.Add(Me.dtEndTime)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.rdoScheduleOnceDaily)
        Me.GroupBox1.Controls.Add(Me.dtSingleTime)
        Me.GroupBox1.Controls.Add(Me.rdoScheduleOnDemand)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(12, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.GroupBox1.Size = New System.Drawing.Size(263, 170)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Schedule"
        '
        'rdoScheduleRecurring
        '
        Me.rdoScheduleRecurring.AutoSize = True
        Me.rdoScheduleRecurring.Checked = True
        Me.rdoScheduleRecurring.Location = New System.Drawing.Point(25, 19)
        Me.rdoScheduleRecurring.Name = "rdoScheduleRecurring"
        Me.rdoScheduleRecurring.Size = New System.Drawing.Size(52, 17)
        Me.rdoScheduleRecurring.TabIndex = 0
        Me.rdoScheduleRecurring.TabStop = True
        Me.rdoScheduleRecurring.Text = "Every"
        Me.rdoScheduleRecurring.UseVisualStyleBackColor = True
        '
        'numInterval
        '
        Me.numInterval.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.numInterval.Location = New System.Drawing.Point(80, 19)
        Me.numInterval.Maximum = New Decimal(New Integer() {1440, 0, 0, 0})
        Me.numInterval.Name = "numInterval"
        Me.numInterval.Size = New System.Drawing.Size(47, 20)
        Me.numInterval.TabIndex = 1
        Me.numInterval.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'dtStartTime
        '
        Me.dtStartTime.CustomFormat = "h:mm tt"
        Me.dtStartTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtStartTime.Location = New System.Drawing.Point(113, 45)
        Me.dtStartTime.Name = "dtStartTime"
        Me.dtStartTime.ShowUpDown = True
        Me.dtStartTime.Size = New System.Drawing.Size(108, 20)
        Me.dtStartTime.TabIndex = 4
        '
        'dtEndTime
        '
        Me.dtEndTime.CustomFormat = "h:mm tt"
        Me.dtEndTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtEndTime.Location = New System.Drawing.Point(113, 70)
        Me.dtEndTime.Name = "dtEndTime"
        Me.dtEndTime.ShowUpDown = True
        Me.dtEndTime.Size = New System.Drawing.Size(108, 20)
        Me.dtEndTime.TabIndex = 6
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(52, 120)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(55, 13)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Time"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(52, 74)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(55, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "End Time"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(52, 49)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(55, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Start Time"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(132, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Minutes"
        '
        'rdoScheduleOnceDaily
        '
        Me.rdoScheduleOnceDaily.AutoSize = True
        Me.rdoScheduleOnceDaily.Location = New System.Drawing.Point(25, 95)
        Me.rdoScheduleOnceDaily.Name = "rdoScheduleOnceDaily"
        Me.rdoScheduleOnceDaily.Size = New System.Drawing.Size(115, 17)
        Me.rdoScheduleOnceDaily.TabIndex = 7
        Me.rdoScheduleOnceDaily.Text = "Run Once Per Day"
        Me.rdoScheduleOnceDaily.UseVisualStyleBackColor = True
        '
        'dtSingleTime
        '
        Me.dtSingleTime.CustomFormat = "h:mm tt"
        Me.dtSingleTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtSingleTime.Location = New System.Drawing.Point(113, 116)
        Me.dtSingleTime.Name = "dtSingleTime"
        Me.dtSingleTime.ShowUpDown = True
        Me.dtSingleTime.Size = New System.Drawing.Size(108, 20)
        Me.dtSingleTime.TabIndex = 9
        '
        'rdoScheduleOnDemand
        '
        Me.rdoScheduleOnDemand.AutoSize = True
        Me.rdoScheduleOnDemand.Location = New System.Drawing.Point(25, 141)
        Me.rdoScheduleOnDemand.Name = "rdoScheduleOnDemand"
        Me.rdoScheduleOnDemand.Size = New System.Drawing.Size(106, 17)
        Me.rdoScheduleOnDemand.TabIndex = 10
        Me.rdoScheduleOnDemand.Text = "On Demand Only"
        Me.rdoScheduleOnDemand.UseVisualStyleBackColor = True
        '
        'chkRequireInput
        '
        Me.chkRequireInput.AutoSize = True
        Me.chkRequireInput.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.chkRequireInput.Location = New System.Drawing.Point(3, 265)
        Me.chkRequireInput.Name = "chkRequireInput"
        Me.chkRequireInput.Padding = New System.Windows.Forms.Padding(20, 0, 0, 5)
        Me.chkRequireInput.Size = New System.Drawing.Size(257, 22)
        Me.chkRequireInput.TabIndex = 5
        Me.chkRequireInput.Text = "Force User to Enter Text Before Continuing"
        Me.chkRequireInput.UseVisualStyleBackColor = True
        '
        'rdoOptionGroup
        '
        Me.rdoOptionGroup.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.rdoOptionGroup.AutoSize = True
        Me.rdoOptionGroup.Location = New System.Drawing.Point(25, 150)
        Me.rdoOptionGroup.Name = "rdoOptionGroup"
        Me.rdoOptionGroup.Size = New System.Drawing.Size(95, 17)
        Me.rdoOptionGroup.TabIndex = 3
        Me.rdoOptionGroup.Text = "Specific Group"
        Me.rdoOptionGroup.UseVisualStyleBackColor = True
        '
        'lstGroups
        '
        Me.lstGroups.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstGroups.CheckOnClick = True
        Me.lstGroups.Enabled = False
        Me.lstGroups.FormattingEnabled = True
        Me.lstGroups.Location = New System.Drawing.Point(55, 173)
        Me.lstGroups.Name = "lstGroups"
        Me.lstGroups.Size = New System.Drawing.Size(166, 79)
        Me.lstGroups.TabIndex = 4
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.lblGuardTourID)
        Me.Panel4.Controls.Add(Me.Panel6)
        Me.Panel4.Controls.Add(Me.Panel7)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Location = New System.Drawing.Point(3, 287)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(257, 23)
        Me.Panel4.TabIndex = 6
        '
        'lblGuardTourID
        '
        Me.lblGuardTourID.AutoSize = True
        Me.lblGuardTourID.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblGuardTourID.Location = New System.Drawing.Point(0, 0)
        Me.lblGuardTourID.Name = "lblGuardTourID"
        Me.lblGuardTourID.Size = New System.Drawing.Size(69, 13)
        Me.lblGuardTourID.TabIndex = 2
        Me.lblGuardTourID.Text = "GuardTourID"
        Me.lblGuardTourID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblGuardTourID.Visible = False
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.btnOk)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel6.Location = New System.Drawing.Point(107, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Panel6.Size = New System.Drawing.Size(75, 23)
        Me.Panel6.TabIndex = 0
        '
        'btnOk
        '
        Me.btnOk.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnOk.Location = New System.Drawing.Point(5, 0)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(70, 23)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.btnCancel)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel7.Location = New System.Drawing.Point(182, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Panel7.Size = New System.Drawing.Size(75, 23)
        Me.Panel7.TabIndex = 1
        '
        'btnCancel
        '
        Me.btnCancel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnCancel.Location = New System.Drawing.Point(5, 0)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(70, 23)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'rdoOptionAllUsers
        '
        Me.rdoOptionAllUsers.AutoSize = True
        Me.rdoOptionAllUsers.Checked = True
        Me.rdoOptionAllUsers.Location = New System.Drawing.Point(25, 19)
        Me.rdoOptionAllUsers.Name = "rdoOptionAllUsers"
        Me.rdoOptionAllUsers.Size = New System.Drawing.Size(66, 17)
        Me.rdoOptionAllUsers.TabIndex = 0
        Me.rdoOptionAllUsers.TabStop = True
        Me.rdoOptionAllUsers.Text = "All Users"
        Me.rdoOptionAllUsers.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.txtTourName)
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(12, 12)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Padding = New System.Windows.Forms.Padding(0, 0, 280, 10)
        Me.Panel3.Size = New System.Drawing.Size(610, 31)
        Me.Panel3.TabIndex = 4
        '
        'txtTourName
        '
        Me.txtTourName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTourName.Location = New System.Drawing.Point(60, 0)
        Me.txtTourName.Name = "txtTourName"
        Me.txtTourName.Size = New System.Drawing.Size(270, 20)
        Me.txtTourName.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 21)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Tour Name"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.Panel1)
        Me.Panel5.Controls.Add(Me.Panel2)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(12, 43)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(610, 497)
        Me.Panel5.TabIndex = 5
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(335, 497)
        Me.Panel1.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.tvCameras)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(5, 10, 5, 5)
        Me.GroupBox2.Size = New System.Drawing.Size(335, 497)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Cameras"
        '
        'tvCameras
        '
        Me.tvCameras.CheckBoxes = True
        Me.tvCameras.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvCameras.Location = New System.Drawing.Point(5, 40)
        Me.tvCameras.Name = "tvCameras"
        Me.tvCameras.Size = New System.Drawing.Size(325, 452)
        Me.tvCameras.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label3.Location = New System.Drawing.Point(5, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(325, 17)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Check the Cameras for this Tour"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.GroupBox3)
        Me.Panel2.Controls.Add(Me.Panel8)
        Me.Panel2.Controls.Add(Me.GroupBox1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(335, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(12, 0, 0, 0)
        Me.Panel2.Size = New System.Drawing.Size(275, 497)
        Me.Panel2.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkRequireInput)
        Me.GroupBox3.Controls.Add(Me.rdoOptionGroup)
        Me.GroupBox3.Controls.Add(Me.lstGroups)
        Me.GroupBox3.Controls.Add(Me.Panel4)
        Me.GroupBox3.Controls.Add(Me.rdoOptionAllUsers)
        Me.GroupBox3.Controls.Add(Me.rdoOptionUser)
        Me.GroupBox3.Controls.Add(Me.lstUsers)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Location = New System.Drawing.Point(12, 182)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(3, 3, 3, 5)
        Me.GroupBox3.Size = New System.Drawing.Size(263, 315)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Options"
        '
        'rdoOptionUser
        '
        Me.rdoOptionUser.AutoSize = True
        Me.rdoOptionUser.Location = New System.Drawing.Point(25, 42)
        Me.rdoOptionUser.Name = "rdoOptionUser"
        Me.rdoOptionUser.Size = New System.Drawing.Size(88, 17)
        Me.rdoOptionUser.TabIndex = 1
        Me.rdoOptionUser.Text = "Specific User"
        Me.rdoOptionUser.UseVisualStyleBackColor = True
        '
        'lstUsers
        '
        Me.lstUsers.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstUsers.CheckOnClick = True
        Me.lstUsers.Enabled = False
        Me.lstUsers.FormattingEnabled = True
        Me.lstUsers.Location = New System.Drawing.Point(55, 65)
        Me.lstUsers.Name = "lstUsers"
        Me.lstUsers.Size = New System.Drawing.Size(166, 79)
        Me.lstUsers.TabIndex = 2
        '
        'Panel8
        '
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel8.Location = New System.Drawing.Point(12, 170)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(263, 12)
        Me.Panel8.TabIndex = 1
        '
        'GuardTourSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(634, 552)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel3)
        Me.MinimumSize = New System.Drawing.Size(650, 590)
        Me.Name = "GuardTourSetup"
        Me.Padding = New System.Windows.Forms.Padding(12)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Guard Tour Setup"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.numInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoScheduleRecurring As System.Windows.Forms.RadioButton
    Friend WithEvents numInterval As System.Windows.Forms.NumericUpDown
    Friend WithEvents dtStartTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtEndTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents rdoScheduleOnceDaily As System.Windows.Forms.RadioButton
    Friend WithEvents dtSingleTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents rdoScheduleOnDemand As System.Windows.Forms.RadioButton
    Friend WithEvents chkRequireInput As System.Windows.Forms.CheckBox
    Friend WithEvents rdoOptionGroup As System.Windows.Forms.RadioButton
    Friend WithEvents lstGroups As System.Windows.Forms.CheckedListBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents rdoOptionAllUsers As System.Windows.Forms.RadioButton
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents txtTourName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents tvCameras As System.Windows.Forms.TreeView
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoOptionUser As System.Windows.Forms.RadioButton
    Friend WithEvents lstUsers As System.Windows.Forms.CheckedListBox
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents lblGuardTourID As System.Windows.Forms.Label
End Class
