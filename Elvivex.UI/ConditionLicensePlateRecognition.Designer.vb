<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConditionLicensePlateRecognition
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
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboCondition = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.cboGroup = New System.Windows.Forms.ComboBox
        Me.txtName = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.cboCamera = New System.Windows.Forms.ComboBox
        Me.rdoGroup = New System.Windows.Forms.RadioButton
        Me.clstUsers = New System.Windows.Forms.CheckedListBox
        Me.rdoSelect = New System.Windows.Forms.RadioButton
        Me.rdoAll = New System.Windows.Forms.RadioButton
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdoDisable = New System.Windows.Forms.RadioButton
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(73, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(217, 20)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "License Plate Recognized"
        '
        'Label3
        '
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(12, 42)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(315, 37)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "This event will occur any license plate occurs that is either in the group, or no" & _
            "t in the group listed below."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(36, 130)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Trigger Condition"
        '
        'cboCondition
        '
        Me.cboCondition.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCondition.FormattingEnabled = True
        Me.cboCondition.Items.AddRange(New Object() {"License is the Group Below", "License is NOT in the Group Below"})
        Me.cboCondition.Location = New System.Drawing.Point(131, 127)
        Me.cboCondition.Name = "cboCondition"
        Me.cboCondition.Size = New System.Drawing.Size(219, 21)
        Me.cboCondition.TabIndex = 14
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(49, 157)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(76, 13)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "License Group"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnOK.Location = New System.Drawing.Point(203, 488)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 17
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnCancel.Location = New System.Drawing.Point(284, 488)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 16
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'cboGroup
        '
        Me.cboGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGroup.FormattingEnabled = True
        Me.cboGroup.Location = New System.Drawing.Point(131, 154)
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.Size = New System.Drawing.Size(219, 21)
        Me.cboGroup.TabIndex = 18
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(131, 101)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(219, 20)
        Me.txtName.TabIndex = 20
        '
        'Label5
        '
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(9, 104)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(116, 17)
        Me.Label5.TabIndex = 19
        Me.Label5.Text = "Reference Name"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(82, 184)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(43, 13)
        Me.Label6.TabIndex = 21
        Me.Label6.Text = "Camera"
        '
        'cboCamera
        '
        Me.cboCamera.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCamera.FormattingEnabled = True
        Me.cboCamera.Location = New System.Drawing.Point(131, 181)
        Me.cboCamera.Name = "cboCamera"
        Me.cboCamera.Size = New System.Drawing.Size(219, 21)
        Me.cboCamera.TabIndex = 22
        '
        'rdoGroup
        '
        Me.rdoGroup.AutoSize = True
        Me.rdoGroup.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rdoGroup.Location = New System.Drawing.Point(14, 90)
        Me.rdoGroup.Name = "rdoGroup"
        Me.rdoGroup.Size = New System.Drawing.Size(169, 17)
        Me.rdoGroup.TabIndex = 62
        Me.rdoGroup.Text = "Selected group(s) listed below:"
        Me.rdoGroup.UseVisualStyleBackColor = True
        '
        'clstUsers
        '
        Me.clstUsers.CheckOnClick = True
        Me.clstUsers.FormattingEnabled = True
        Me.clstUsers.Location = New System.Drawing.Point(14, 113)
        Me.clstUsers.Name = "clstUsers"
        Me.clstUsers.Size = New System.Drawing.Size(328, 124)
        Me.clstUsers.TabIndex = 61
        '
        'rdoSelect
        '
        Me.rdoSelect.AutoSize = True
        Me.rdoSelect.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rdoSelect.Location = New System.Drawing.Point(14, 67)
        Me.rdoSelect.Name = "rdoSelect"
        Me.rdoSelect.Size = New System.Drawing.Size(162, 17)
        Me.rdoSelect.TabIndex = 60
        Me.rdoSelect.Text = "Selected user(s) listed below:"
        Me.rdoSelect.UseVisualStyleBackColor = True
        '
        'rdoAll
        '
        Me.rdoAll.AutoSize = True
        Me.rdoAll.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rdoAll.Location = New System.Drawing.Point(14, 42)
        Me.rdoAll.Name = "rdoAll"
        Me.rdoAll.Size = New System.Drawing.Size(184, 17)
        Me.rdoAll.TabIndex = 59
        Me.rdoAll.Text = "All users connected to this server."
        Me.rdoAll.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdoDisable)
        Me.GroupBox1.Controls.Add(Me.rdoAll)
        Me.GroupBox1.Controls.Add(Me.rdoSelect)
        Me.GroupBox1.Controls.Add(Me.rdoGroup)
        Me.GroupBox1.Controls.Add(Me.clstUsers)
        Me.GroupBox1.Location = New System.Drawing.Point(7, 222)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(352, 253)
        Me.GroupBox1.TabIndex = 64
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Notify Clients on Entry"
        '
        'rdoDisable
        '
        Me.rdoDisable.AutoSize = True
        Me.rdoDisable.Checked = True
        Me.rdoDisable.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rdoDisable.Location = New System.Drawing.Point(15, 19)
        Me.rdoDisable.Name = "rdoDisable"
        Me.rdoDisable.Size = New System.Drawing.Size(116, 17)
        Me.rdoDisable.TabIndex = 63
        Me.rdoDisable.TabStop = True
        Me.rdoDisable.Text = "Disable Notification"
        Me.rdoDisable.UseVisualStyleBackColor = True
        '
        'ConditionLicensePlateRecognition
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(371, 523)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cboCamera)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cboGroup)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cboCondition)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConditionLicensePlateRecognition"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Rules Wizard - License Plate Recognized"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboCondition As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents cboGroup As System.Windows.Forms.ComboBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboCamera As System.Windows.Forms.ComboBox
    Friend WithEvents rdoGroup As System.Windows.Forms.RadioButton
    Friend WithEvents clstUsers As System.Windows.Forms.CheckedListBox
    Friend WithEvents rdoSelect As System.Windows.Forms.RadioButton
    Friend WithEvents rdoAll As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoDisable As System.Windows.Forms.RadioButton
End Class
