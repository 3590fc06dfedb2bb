<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ActionAlarmWindow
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
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.rdoGroup = New System.Windows.Forms.RadioButton
        Me.clstUsers = New System.Windows.Forms.CheckedListBox
        Me.rdoSelect = New System.Windows.Forms.RadioButton
        Me.rdoAll = New System.Windows.Forms.RadioButton
        Me.grpGeneral = New System.Windows.Forms.GroupBox
        Me.cboUnit = New System.Windows.Forms.ComboBox
        Me.nudInterval = New System.Windows.Forms.NumericUpDown
        Me.lblInterval = New System.Windows.Forms.Label
        Me.cboCamera = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtMessage = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.grpGeneral.SuspendLayout()
        CType(Me.nudInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnOk.Location = New System.Drawing.Point(211, 512)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 7
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnCancel.Location = New System.Drawing.Point(292, 512)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'rdoGroup
        '
        Me.rdoGroup.AutoSize = True
        Me.rdoGroup.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rdoGroup.Location = New System.Drawing.Point(23, 227)
        Me.rdoGroup.Name = "rdoGroup"
        Me.rdoGroup.Size = New System.Drawing.Size(169, 17)
        Me.rdoGroup.TabIndex = 58
        Me.rdoGroup.TabStop = True
        Me.rdoGroup.Text = "Selected group(s) listed below:"
        Me.rdoGroup.UseVisualStyleBackColor = True
        '
        'clstUsers
        '
        Me.clstUsers.CheckOnClick = True
        Me.clstUsers.FormattingEnabled = True
        Me.clstUsers.Location = New System.Drawing.Point(24, 250)
        Me.clstUsers.Name = "clstUsers"
        Me.clstUsers.Size = New System.Drawing.Size(328, 124)
        Me.clstUsers.TabIndex = 57
        '
        'rdoSelect
        '
        Me.rdoSelect.AutoSize = True
        Me.rdoSelect.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rdoSelect.Location = New System.Drawing.Point(23, 204)
        Me.rdoSelect.Name = "rdoSelect"
        Me.rdoSelect.Size = New System.Drawing.Size(162, 17)
        Me.rdoSelect.TabIndex = 56
        Me.rdoSelect.TabStop = True
        Me.rdoSelect.Text = "Selected user(s) listed below:"
        Me.rdoSelect.UseVisualStyleBackColor = True
        '
        'rdoAll
        '
        Me.rdoAll.AutoSize = True
        Me.rdoAll.Checked = True
        Me.rdoAll.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rdoAll.Location = New System.Drawing.Point(23, 179)
        Me.rdoAll.Name = "rdoAll"
        Me.rdoAll.Size = New System.Drawing.Size(184, 17)
        Me.rdoAll.TabIndex = 55
        Me.rdoAll.TabStop = True
        Me.rdoAll.Text = "All users connected to this server."
        Me.rdoAll.UseVisualStyleBackColor = True
        '
        'grpGeneral
        '
        Me.grpGeneral.Controls.Add(Me.cboUnit)
        Me.grpGeneral.Controls.Add(Me.nudInterval)
        Me.grpGeneral.Controls.Add(Me.lblInterval)
        Me.grpGeneral.Controls.Add(Me.cboCamera)
        Me.grpGeneral.Controls.Add(Me.Label4)
        Me.grpGeneral.Controls.Add(Me.Label3)
        Me.grpGeneral.Controls.Add(Me.txtName)
        Me.grpGeneral.ForeColor = System.Drawing.Color.Black
        Me.grpGeneral.Location = New System.Drawing.Point(23, 82)
        Me.grpGeneral.Name = "grpGeneral"
        Me.grpGeneral.Size = New System.Drawing.Size(344, 91)
        Me.grpGeneral.TabIndex = 54
        Me.grpGeneral.TabStop = False
        Me.grpGeneral.Text = "General Information"
        '
        'cboUnit
        '
        Me.cboUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnit.FormattingEnabled = True
        Me.cboUnit.Location = New System.Drawing.Point(227, 288)
        Me.cboUnit.Name = "cboUnit"
        Me.cboUnit.Size = New System.Drawing.Size(95, 21)
        Me.cboUnit.TabIndex = 15
        '
        'nudInterval
        '
        Me.nudInterval.Location = New System.Drawing.Point(163, 289)
        Me.nudInterval.Name = "nudInterval"
        Me.nudInterval.Size = New System.Drawing.Size(53, 20)
        Me.nudInterval.TabIndex = 14
        Me.nudInterval.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblInterval
        '
        Me.lblInterval.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblInterval.Location = New System.Drawing.Point(69, 291)
        Me.lblInterval.Name = "lblInterval"
        Me.lblInterval.Size = New System.Drawing.Size(88, 18)
        Me.lblInterval.TabIndex = 13
        Me.lblInterval.Text = "Interval"
        Me.lblInterval.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboCamera
        '
        Me.cboCamera.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCamera.FormattingEnabled = True
        Me.cboCamera.Location = New System.Drawing.Point(104, 58)
        Me.cboCamera.Name = "cboCamera"
        Me.cboCamera.Size = New System.Drawing.Size(225, 21)
        Me.cboCamera.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(13, 61)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(85, 18)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Camera"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(13, 26)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(85, 18)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Name"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(104, 23)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(225, 20)
        Me.txtName.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(15, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(330, 33)
        Me.Label2.TabIndex = 53
        Me.Label2.Text = "This feature sends an Alarm Window notification to each Monitor Station.  Each Ala" & _
            "rm Window has a window as well as a message."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(104, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(133, 24)
        Me.Label1.TabIndex = 52
        Me.Label1.Text = "Alarm Window"
        '
        'txtMessage
        '
        Me.txtMessage.Location = New System.Drawing.Point(24, 393)
        Me.txtMessage.MaxLength = 500
        Me.txtMessage.Multiline = True
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMessage.Size = New System.Drawing.Size(328, 100)
        Me.txtMessage.TabIndex = 60
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(21, 377)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(79, 13)
        Me.Label5.TabIndex = 59
        Me.Label5.Text = "Message body:"
        '
        'ActionAlarmWindow
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(379, 547)
        Me.Controls.Add(Me.grpGeneral)
        Me.Controls.Add(Me.txtMessage)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.rdoGroup)
        Me.Controls.Add(Me.clstUsers)
        Me.Controls.Add(Me.rdoSelect)
        Me.Controls.Add(Me.rdoAll)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ActionAlarmWindow"
        Me.Text = "Rules Wizard - Alarm Window Action"
        Me.grpGeneral.ResumeLayout(False)
        Me.grpGeneral.PerformLayout()
        CType(Me.nudInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents rdoGroup As System.Windows.Forms.RadioButton
    Friend WithEvents clstUsers As System.Windows.Forms.CheckedListBox
    Friend WithEvents rdoSelect As System.Windows.Forms.RadioButton
    Friend WithEvents rdoAll As System.Windows.Forms.RadioButton
    Friend WithEvents grpGeneral As System.Windows.Forms.GroupBox
    Friend WithEvents cboUnit As System.Windows.Forms.ComboBox
    Friend WithEvents nudInterval As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblInterval As System.Windows.Forms.Label
    Friend WithEvents cboCamera As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtMessage As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
