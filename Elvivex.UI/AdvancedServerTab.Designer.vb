<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AdvancedServerTab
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AdvancedServerTab))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkFailOverServer = New System.Windows.Forms.CheckBox
        Me.chkSingleLogin = New System.Windows.Forms.CheckBox
        Me.chkEnableSecurity = New System.Windows.Forms.CheckBox
        Me.chkMotionLog = New System.Windows.Forms.CheckBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.numSystemLog = New System.Windows.Forms.NumericUpDown
        Me.chkSystemLog = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.numMotionLog = New System.Windows.Forms.NumericUpDown
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblTimeout2 = New System.Windows.Forms.Label
        Me.numTimeout = New System.Windows.Forms.NumericUpDown
        Me.lblTimeout = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.rdoFavorCPU = New System.Windows.Forms.RadioButton
        Me.Label5 = New System.Windows.Forms.Label
        Me.rdoFavorBandwidth = New System.Windows.Forms.RadioButton
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.numFileSize = New System.Windows.Forms.NumericUpDown
        Me.Label8 = New System.Windows.Forms.Label
        Me.numDiskSpace = New System.Windows.Forms.NumericUpDown
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.grpActivation = New System.Windows.Forms.GroupBox
        Me.btnActivation = New System.Windows.Forms.Button
        Me.btnReg = New System.Windows.Forms.Button
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.rdoLocal = New System.Windows.Forms.RadioButton
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.chkUseInternational = New System.Windows.Forms.CheckBox
        Me.GroupBox1.SuspendLayout()
        CType(Me.numSystemLog, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMotionLog, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numTimeout, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.numFileSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numDiskSpace, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpActivation.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkUseInternational)
        Me.GroupBox1.Controls.Add(Me.chkFailOverServer)
        Me.GroupBox1.Controls.Add(Me.chkSingleLogin)
        Me.GroupBox1.Controls.Add(Me.chkEnableSecurity)
        Me.GroupBox1.Controls.Add(Me.chkMotionLog)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.numSystemLog)
        Me.GroupBox1.Controls.Add(Me.chkSystemLog)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.numMotionLog)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Tag = "Server Options"
        '
        'chkFailOverServer
        '
        resources.ApplyResources(Me.chkFailOverServer, "chkFailOverServer")
        Me.chkFailOverServer.Name = "chkFailOverServer"
        Me.chkFailOverServer.UseVisualStyleBackColor = True
        '
        'chkSingleLogin
        '
        resources.ApplyResources(Me.chkSingleLogin, "chkSingleLogin")
        Me.chkSingleLogin.Name = "chkSingleLogin"
        Me.chkSingleLogin.UseVisualStyleBackColor = True
        '
        'chkEnableSecurity
        '
        resources.ApplyResources(Me.chkEnableSecurity, "chkEnableSecurity")
        Me.chkEnableSecurity.Name = "chkEnableSecurity"
        Me.chkEnableSecurity.Tag = "Server Options"
        Me.chkEnableSecurity.UseVisualStyleBackColor = True
        '
        'chkMotionLog
        '
        resources.ApplyResources(Me.chkMotionLog, "chkMotionLog")
        Me.chkMotionLog.Name = "chkMotionLog"
        Me.chkMotionLog.Tag = "Server Options"
        Me.chkMotionLog.UseVisualStyleBackColor = True
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'numSystemLog
        '
        resources.ApplyResources(Me.numSystemLog, "numSystemLog")
        Me.numSystemLog.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numSystemLog.Name = "numSystemLog"
        Me.numSystemLog.Tag = "Server Options"
        '
        'chkSystemLog
        '
        resources.ApplyResources(Me.chkSystemLog, "chkSystemLog")
        Me.chkSystemLog.Name = "chkSystemLog"
        Me.chkSystemLog.Tag = "Server Options"
        Me.chkSystemLog.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'numMotionLog
        '
        resources.ApplyResources(Me.numMotionLog, "numMotionLog")
        Me.numMotionLog.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numMotionLog.Name = "numMotionLog"
        Me.numMotionLog.Tag = "Server Options"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'lblTimeout2
        '
        resources.ApplyResources(Me.lblTimeout2, "lblTimeout2")
        Me.lblTimeout2.Name = "lblTimeout2"
        '
        'numTimeout
        '
        resources.ApplyResources(Me.numTimeout, "numTimeout")
        Me.numTimeout.Name = "numTimeout"
        '
        'lblTimeout
        '
        resources.ApplyResources(Me.lblTimeout, "lblTimeout")
        Me.lblTimeout.Name = "lblTimeout"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rdoFavorCPU)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.rdoFavorBandwidth)
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'rdoFavorCPU
        '
        resources.ApplyResources(Me.rdoFavorCPU, "rdoFavorCPU")
        Me.rdoFavorCPU.Checked = True
        Me.rdoFavorCPU.Name = "rdoFavorCPU"
        Me.rdoFavorCPU.TabStop = True
        Me.rdoFavorCPU.Tag = "View Options"
        Me.rdoFavorCPU.UseVisualStyleBackColor = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'rdoFavorBandwidth
        '
        resources.ApplyResources(Me.rdoFavorBandwidth, "rdoFavorBandwidth")
        Me.rdoFavorBandwidth.Name = "rdoFavorBandwidth"
        Me.rdoFavorBandwidth.Tag = "View Options"
        Me.rdoFavorBandwidth.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.numFileSize)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.numDiskSpace)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'numFileSize
        '
        resources.ApplyResources(Me.numFileSize, "numFileSize")
        Me.numFileSize.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.numFileSize.Name = "numFileSize"
        Me.numFileSize.Tag = "Record Options"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'numDiskSpace
        '
        resources.ApplyResources(Me.numDiskSpace, "numDiskSpace")
        Me.numDiskSpace.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
        Me.numDiskSpace.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.numDiskSpace.Name = "numDiskSpace"
        Me.numDiskSpace.Tag = "Record Options"
        Me.numDiskSpace.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'grpActivation
        '
        Me.grpActivation.Controls.Add(Me.btnActivation)
        Me.grpActivation.Controls.Add(Me.btnReg)
        Me.grpActivation.Controls.Add(Me.RadioButton1)
        Me.grpActivation.Controls.Add(Me.rdoLocal)
        Me.grpActivation.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        resources.ApplyResources(Me.grpActivation, "grpActivation")
        Me.grpActivation.Name = "grpActivation"
        Me.grpActivation.TabStop = False
        '
        'btnActivation
        '
        resources.ApplyResources(Me.btnActivation, "btnActivation")
        Me.btnActivation.Name = "btnActivation"
        Me.btnActivation.UseVisualStyleBackColor = True
        '
        'btnReg
        '
        resources.ApplyResources(Me.btnReg, "btnReg")
        Me.btnReg.Name = "btnReg"
        Me.btnReg.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        resources.ApplyResources(Me.RadioButton1, "RadioButton1")
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'rdoLocal
        '
        resources.ApplyResources(Me.rdoLocal, "rdoLocal")
        Me.rdoLocal.Checked = True
        Me.rdoLocal.Name = "rdoLocal"
        Me.rdoLocal.TabStop = True
        Me.rdoLocal.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.lblTimeout)
        Me.GroupBox4.Controls.Add(Me.numTimeout)
        Me.GroupBox4.Controls.Add(Me.lblTimeout2)
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'chkUseInternational
        '
        resources.ApplyResources(Me.chkUseInternational, "chkUseInternational")
        Me.chkUseInternational.Name = "chkUseInternational"
        Me.chkUseInternational.UseVisualStyleBackColor = True
        '
        'AdvancedServerTab
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.grpActivation)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "AdvancedServerTab"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.numSystemLog, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMotionLog, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numTimeout, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.numFileSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numDiskSpace, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpActivation.ResumeLayout(False)
        Me.grpActivation.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents numMotionLog As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkMotionLog As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents numFileSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents numDiskSpace As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents grpActivation As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoLocal As System.Windows.Forms.RadioButton
    Friend WithEvents btnReg As System.Windows.Forms.Button
    Friend WithEvents btnActivation As System.Windows.Forms.Button
    Friend WithEvents chkSystemLog As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents numSystemLog As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents chkEnableSecurity As System.Windows.Forms.CheckBox
    Friend WithEvents rdoFavorCPU As System.Windows.Forms.RadioButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents rdoFavorBandwidth As System.Windows.Forms.RadioButton
    Friend WithEvents lblTimeout2 As System.Windows.Forms.Label
    Friend WithEvents numTimeout As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblTimeout As System.Windows.Forms.Label
    Friend WithEvents chkSingleLogin As System.Windows.Forms.CheckBox
    Friend WithEvents chkFailOverServer As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents chkUseInternational As System.Windows.Forms.CheckBox
End Class
