<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CameraSettingsAdvanced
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CameraSettingsAdvanced))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.numRefresh = New System.Windows.Forms.NumericUpDown
        Me.Label3 = New System.Windows.Forms.Label
        Me.rdoDefault = New System.Windows.Forms.RadioButton
        Me.rdoFavorCPU = New System.Windows.Forms.RadioButton
        Me.Label5 = New System.Windows.Forms.Label
        Me.rdoFavorBandwidth = New System.Windows.Forms.RadioButton
        Me.grpStorage = New System.Windows.Forms.GroupBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.numDaysOfVideo = New System.Windows.Forms.NumericUpDown
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.numRecMaxDiskSpace = New System.Windows.Forms.NumericUpDown
        Me.Label8 = New System.Windows.Forms.Label
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.numFileSize = New System.Windows.Forms.NumericUpDown
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtImageLocation = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.grpDualStream = New System.Windows.Forms.GroupBox
        Me.chkEnableDual = New System.Windows.Forms.CheckBox
        Me.cboCaptureFormat2 = New System.Windows.Forms.ComboBox
        Me.lblCapture = New System.Windows.Forms.Label
        Me.cboQuality2 = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboResolution2 = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.numFrameRate2 = New System.Windows.Forms.NumericUpDown
        Me.Label7 = New System.Windows.Forms.Label
        Me.chkLogErrors = New System.Windows.Forms.CheckBox
        Me.txtErrorLogPath = New System.Windows.Forms.TextBox
        Me.btnBrowseLog = New System.Windows.Forms.Button
        Me.grpErrorLog = New System.Windows.Forms.GroupBox
        Me.GroupBox1.SuspendLayout()
        CType(Me.numRefresh, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpStorage.SuspendLayout()
        CType(Me.numDaysOfVideo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRecMaxDiskSpace, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numFileSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDualStream.SuspendLayout()
        CType(Me.numFrameRate2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.numRefresh)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.rdoDefault)
        Me.GroupBox1.Controls.Add(Me.rdoFavorCPU)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.rdoFavorBandwidth)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'numRefresh
        '
        resources.ApplyResources(Me.numRefresh, "numRefresh")
        Me.numRefresh.Maximum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.numRefresh.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numRefresh.Name = "numRefresh"
        Me.numRefresh.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'rdoDefault
        '
        resources.ApplyResources(Me.rdoDefault, "rdoDefault")
        Me.rdoDefault.Checked = True
        Me.rdoDefault.Name = "rdoDefault"
        Me.rdoDefault.TabStop = True
        Me.rdoDefault.UseVisualStyleBackColor = True
        '
        'rdoFavorCPU
        '
        resources.ApplyResources(Me.rdoFavorCPU, "rdoFavorCPU")
        Me.rdoFavorCPU.Name = "rdoFavorCPU"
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
        Me.rdoFavorBandwidth.UseVisualStyleBackColor = True
        '
        'grpStorage
        '
        Me.grpStorage.Controls.Add(Me.Label15)
        Me.grpStorage.Controls.Add(Me.numDaysOfVideo)
        Me.grpStorage.Controls.Add(Me.Label14)
        Me.grpStorage.Controls.Add(Me.Label13)
        Me.grpStorage.Controls.Add(Me.Label11)
        Me.grpStorage.Controls.Add(Me.Label9)
        Me.grpStorage.Controls.Add(Me.numRecMaxDiskSpace)
        Me.grpStorage.Controls.Add(Me.Label8)
        Me.grpStorage.Controls.Add(Me.btnBrowse)
        Me.grpStorage.Controls.Add(Me.numFileSize)
        Me.grpStorage.Controls.Add(Me.Label10)
        Me.grpStorage.Controls.Add(Me.txtImageLocation)
        Me.grpStorage.Controls.Add(Me.Label12)
        Me.grpStorage.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.grpStorage, "grpStorage")
        Me.grpStorage.Name = "grpStorage"
        Me.grpStorage.TabStop = False
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'numDaysOfVideo
        '
        resources.ApplyResources(Me.numDaysOfVideo, "numDaysOfVideo")
        Me.numDaysOfVideo.Maximum = New Decimal(New Integer() {2000, 0, 0, 0})
        Me.numDaysOfVideo.Name = "numDaysOfVideo"
        Me.numDaysOfVideo.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'numRecMaxDiskSpace
        '
        resources.ApplyResources(Me.numRecMaxDiskSpace, "numRecMaxDiskSpace")
        Me.numRecMaxDiskSpace.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.numRecMaxDiskSpace.Name = "numRecMaxDiskSpace"
        Me.numRecMaxDiskSpace.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'btnBrowse
        '
        resources.ApplyResources(Me.btnBrowse, "btnBrowse")
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'numFileSize
        '
        Me.numFileSize.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        resources.ApplyResources(Me.numFileSize, "numFileSize")
        Me.numFileSize.Maximum = New Decimal(New Integer() {2000, 0, 0, 0})
        Me.numFileSize.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numFileSize.Name = "numFileSize"
        Me.numFileSize.Value = New Decimal(New Integer() {800, 0, 0, 0})
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'txtImageLocation
        '
        resources.ApplyResources(Me.txtImageLocation, "txtImageLocation")
        Me.txtImageLocation.Name = "txtImageLocation"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'grpDualStream
        '
        Me.grpDualStream.Controls.Add(Me.chkEnableDual)
        Me.grpDualStream.Controls.Add(Me.cboCaptureFormat2)
        Me.grpDualStream.Controls.Add(Me.lblCapture)
        Me.grpDualStream.Controls.Add(Me.cboQuality2)
        Me.grpDualStream.Controls.Add(Me.Label1)
        Me.grpDualStream.Controls.Add(Me.cboResolution2)
        Me.grpDualStream.Controls.Add(Me.Label2)
        Me.grpDualStream.Controls.Add(Me.Label6)
        Me.grpDualStream.Controls.Add(Me.numFrameRate2)
        Me.grpDualStream.Controls.Add(Me.Label7)
        resources.ApplyResources(Me.grpDualStream, "grpDualStream")
        Me.grpDualStream.Name = "grpDualStream"
        Me.grpDualStream.TabStop = False
        '
        'chkEnableDual
        '
        resources.ApplyResources(Me.chkEnableDual, "chkEnableDual")
        Me.chkEnableDual.Name = "chkEnableDual"
        Me.chkEnableDual.UseVisualStyleBackColor = True
        '
        'cboCaptureFormat2
        '
        Me.cboCaptureFormat2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCaptureFormat2.FormattingEnabled = True
        resources.ApplyResources(Me.cboCaptureFormat2, "cboCaptureFormat2")
        Me.cboCaptureFormat2.Name = "cboCaptureFormat2"
        '
        'lblCapture
        '
        resources.ApplyResources(Me.lblCapture, "lblCapture")
        Me.lblCapture.Name = "lblCapture"
        '
        'cboQuality2
        '
        Me.cboQuality2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboQuality2.FormattingEnabled = True
        resources.ApplyResources(Me.cboQuality2, "cboQuality2")
        Me.cboQuality2.Name = "cboQuality2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'cboResolution2
        '
        Me.cboResolution2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboResolution2.FormattingEnabled = True
        resources.ApplyResources(Me.cboResolution2, "cboResolution2")
        Me.cboResolution2.Name = "cboResolution2"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'numFrameRate2
        '
        resources.ApplyResources(Me.numFrameRate2, "numFrameRate2")
        Me.numFrameRate2.Name = "numFrameRate2"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'chkLogErrors
        '
        resources.ApplyResources(Me.chkLogErrors, "chkLogErrors")
        Me.chkLogErrors.Name = "chkLogErrors"
        Me.chkLogErrors.UseVisualStyleBackColor = True
        '
        'txtErrorLogPath
        '
        resources.ApplyResources(Me.txtErrorLogPath, "txtErrorLogPath")
        Me.txtErrorLogPath.Name = "txtErrorLogPath"
        '
        'btnBrowseLog
        '
        Me.btnBrowseLog.AllowDrop = True
        resources.ApplyResources(Me.btnBrowseLog, "btnBrowseLog")
        Me.btnBrowseLog.Name = "btnBrowseLog"
        Me.btnBrowseLog.UseVisualStyleBackColor = True
        '
        'grpErrorLog
        '
        resources.ApplyResources(Me.grpErrorLog, "grpErrorLog")
        Me.grpErrorLog.Name = "grpErrorLog"
        Me.grpErrorLog.TabStop = False
        '
        'CameraSettingsAdvanced
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnBrowseLog)
        Me.Controls.Add(Me.txtErrorLogPath)
        Me.Controls.Add(Me.chkLogErrors)
        Me.Controls.Add(Me.grpDualStream)
        Me.Controls.Add(Me.grpStorage)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.grpErrorLog)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "CameraSettingsAdvanced"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.numRefresh, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpStorage.ResumeLayout(False)
        Me.grpStorage.PerformLayout()
        CType(Me.numDaysOfVideo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRecMaxDiskSpace, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numFileSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpDualStream.ResumeLayout(False)
        Me.grpDualStream.PerformLayout()
        CType(Me.numFrameRate2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoDefault As System.Windows.Forms.RadioButton
    Friend WithEvents rdoFavorCPU As System.Windows.Forms.RadioButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents rdoFavorBandwidth As System.Windows.Forms.RadioButton
    Friend WithEvents grpStorage As System.Windows.Forms.GroupBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents numRecMaxDiskSpace As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtImageLocation As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents numFileSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents numRefresh As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents grpDualStream As System.Windows.Forms.GroupBox
    Friend WithEvents cboCaptureFormat2 As System.Windows.Forms.ComboBox
    Friend WithEvents lblCapture As System.Windows.Forms.Label
    Friend WithEvents cboQuality2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboResolution2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents numFrameRate2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents chkEnableDual As System.Windows.Forms.CheckBox
    Friend WithEvents chkLogErrors As System.Windows.Forms.CheckBox
    Friend WithEvents txtErrorLogPath As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseLog As System.Windows.Forms.Button
    Friend WithEvents grpErrorLog As System.Windows.Forms.GroupBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents numDaysOfVideo As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label14 As System.Windows.Forms.Label
End Class
