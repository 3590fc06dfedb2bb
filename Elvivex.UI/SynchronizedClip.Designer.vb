<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SynchronizedClip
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtFile = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkBurn = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.rdoFile = New System.Windows.Forms.RadioButton()
        Me.txtFolderName = New System.Windows.Forms.TextBox()
        Me.btnSaveFile = New System.Windows.Forms.Button()
        Me.txtDestFile = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.rdoCD = New System.Windows.Forms.RadioButton()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.m_ProgressBar = New System.Windows.Forms.ProgressBar()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dtStartTime = New System.Windows.Forms.DateTimePicker()
        Me.dtEndTime = New System.Windows.Forms.DateTimePicker()
        Me.dtDay = New System.Windows.Forms.DateTimePicker()
        Me.tmrUI = New System.Windows.Forms.Timer(Me.components)
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboResolution = New System.Windows.Forms.ComboBox()
        Me.dtDayEnd = New System.Windows.Forms.DateTimePicker()
        Me.chkMultiDay = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtFile)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.chkBurn)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.rdoFile)
        Me.GroupBox1.Controls.Add(Me.txtFolderName)
        Me.GroupBox1.Controls.Add(Me.btnSaveFile)
        Me.GroupBox1.Controls.Add(Me.txtDestFile)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.rdoCD)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Black
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(424, 102)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Save to file"
        '
        'txtFile
        '
        Me.txtFile.Location = New System.Drawing.Point(99, 68)
        Me.txtFile.Name = "txtFile"
        Me.txtFile.Size = New System.Drawing.Size(117, 20)
        Me.txtFile.TabIndex = 22
        Me.txtFile.Text = "Exported_Video.avi"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(57, 42)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(36, 13)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "Folder"
        '
        'chkBurn
        '
        Me.chkBurn.AutoSize = True
        Me.chkBurn.Checked = True
        Me.chkBurn.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBurn.ForeColor = System.Drawing.Color.Black
        Me.chkBurn.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkBurn.Location = New System.Drawing.Point(104, 138)
        Me.chkBurn.Name = "chkBurn"
        Me.chkBurn.Size = New System.Drawing.Size(159, 17)
        Me.chkBurn.TabIndex = 20
        Me.chkBurn.Text = "Burn the CD when complete"
        Me.chkBurn.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(37, 71)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 16)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "File name"
        '
        'rdoFile
        '
        Me.rdoFile.Checked = True
        Me.rdoFile.ForeColor = System.Drawing.Color.Black
        Me.rdoFile.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rdoFile.Location = New System.Drawing.Point(16, 14)
        Me.rdoFile.Name = "rdoFile"
        Me.rdoFile.Size = New System.Drawing.Size(104, 24)
        Me.rdoFile.TabIndex = 3
        Me.rdoFile.TabStop = True
        Me.rdoFile.Text = "Save to file"
        '
        'txtFolderName
        '
        Me.txtFolderName.Location = New System.Drawing.Point(99, 38)
        Me.txtFolderName.Name = "txtFolderName"
        Me.txtFolderName.Size = New System.Drawing.Size(264, 20)
        Me.txtFolderName.TabIndex = 4
        '
        'btnSaveFile
        '
        Me.btnSaveFile.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSaveFile.Location = New System.Drawing.Point(376, 38)
        Me.btnSaveFile.Name = "btnSaveFile"
        Me.btnSaveFile.Size = New System.Drawing.Size(24, 20)
        Me.btnSaveFile.TabIndex = 5
        Me.btnSaveFile.Text = ".."
        '
        'txtDestFile
        '
        Me.txtDestFile.Location = New System.Drawing.Point(104, 111)
        Me.txtDestFile.Name = "txtDestFile"
        Me.txtDestFile.Size = New System.Drawing.Size(264, 20)
        Me.txtDestFile.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(48, 111)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "File Name"
        '
        'rdoCD
        '
        Me.rdoCD.ForeColor = System.Drawing.Color.Black
        Me.rdoCD.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rdoCD.Location = New System.Drawing.Point(312, 166)
        Me.rdoCD.Name = "rdoCD"
        Me.rdoCD.Size = New System.Drawing.Size(88, 24)
        Me.rdoCD.TabIndex = 6
        Me.rdoCD.Text = "Save to CD"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnCancel.Location = New System.Drawing.Point(357, 277)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 19
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnOK.Location = New System.Drawing.Point(277, 277)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 18
        Me.btnOK.Text = "OK"
        '
        'm_ProgressBar
        '
        Me.m_ProgressBar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.m_ProgressBar.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.m_ProgressBar.Location = New System.Drawing.Point(13, 251)
        Me.m_ProgressBar.Name = "m_ProgressBar"
        Me.m_ProgressBar.Size = New System.Drawing.Size(424, 20)
        Me.m_ProgressBar.TabIndex = 20
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 150)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 13)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Start Time:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(20, 174)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(55, 13)
        Me.Label4.TabIndex = 22
        Me.Label4.Text = "End Time:"
        '
        'dtStartTime
        '
        Me.dtStartTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dtStartTime.Location = New System.Drawing.Point(84, 147)
        Me.dtStartTime.Name = "dtStartTime"
        Me.dtStartTime.ShowUpDown = True
        Me.dtStartTime.Size = New System.Drawing.Size(115, 20)
        Me.dtStartTime.TabIndex = 23
        '
        'dtEndTime
        '
        Me.dtEndTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dtEndTime.Location = New System.Drawing.Point(84, 173)
        Me.dtEndTime.Name = "dtEndTime"
        Me.dtEndTime.ShowUpDown = True
        Me.dtEndTime.Size = New System.Drawing.Size(115, 20)
        Me.dtEndTime.TabIndex = 24
        '
        'dtDay
        '
        Me.dtDay.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtDay.Location = New System.Drawing.Point(205, 147)
        Me.dtDay.Name = "dtDay"
        Me.dtDay.Size = New System.Drawing.Size(109, 20)
        Me.dtDay.TabIndex = 25
        '
        'tmrUI
        '
        Me.tmrUI.Enabled = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(15, 218)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(135, 13)
        Me.Label6.TabIndex = 26
        Me.Label6.Text = "Compiled Image Resolution"
        '
        'cboResolution
        '
        Me.cboResolution.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboResolution.FormattingEnabled = True
        Me.cboResolution.Items.AddRange(New Object() {"Low       - 640 x 480", "Normal - 1280 x 960", "High      - 1600 x 1200"})
        Me.cboResolution.Location = New System.Drawing.Point(166, 215)
        Me.cboResolution.Name = "cboResolution"
        Me.cboResolution.Size = New System.Drawing.Size(143, 21)
        Me.cboResolution.TabIndex = 27
        '
        'dtDayEnd
        '
        Me.dtDayEnd.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtDayEnd.Location = New System.Drawing.Point(205, 172)
        Me.dtDayEnd.Name = "dtDayEnd"
        Me.dtDayEnd.Size = New System.Drawing.Size(109, 20)
        Me.dtDayEnd.TabIndex = 28
        Me.dtDayEnd.Visible = False
        '
        'chkMultiDay
        '
        Me.chkMultiDay.AutoSize = True
        Me.chkMultiDay.Location = New System.Drawing.Point(23, 124)
        Me.chkMultiDay.Name = "chkMultiDay"
        Me.chkMultiDay.Size = New System.Drawing.Size(139, 17)
        Me.chkMultiDay.TabIndex = 29
        Me.chkMultiDay.Text = "Enable Multi-Day Export"
        Me.chkMultiDay.UseVisualStyleBackColor = True
        '
        'SynchronizedClip
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(444, 312)
        Me.Controls.Add(Me.chkMultiDay)
        Me.Controls.Add(Me.dtDayEnd)
        Me.Controls.Add(Me.cboResolution)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.dtDay)
        Me.Controls.Add(Me.dtEndTime)
        Me.Controls.Add(Me.dtStartTime)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.m_ProgressBar)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "SynchronizedClip"
        Me.Text = "File Export"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkBurn As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents rdoCD As System.Windows.Forms.RadioButton
    Friend WithEvents rdoFile As System.Windows.Forms.RadioButton
    Friend WithEvents txtFolderName As System.Windows.Forms.TextBox
    Friend WithEvents btnSaveFile As System.Windows.Forms.Button
    Friend WithEvents txtDestFile As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents m_ProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents dtStartTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtEndTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtDay As System.Windows.Forms.DateTimePicker
    Friend WithEvents tmrUI As System.Windows.Forms.Timer
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboResolution As System.Windows.Forms.ComboBox
    Friend WithEvents dtDayEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkMultiDay As System.Windows.Forms.CheckBox
End Class
