<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RecordTab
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RecordTab))
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboResolution = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.numRecFps = New System.Windows.Forms.NumericUpDown
        Me.Label3 = New System.Windows.Forms.Label
        Me.cboRecTime = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.cboRecordingType = New System.Windows.Forms.ComboBox
        Me.lblFileFormat = New System.Windows.Forms.Label
        Me.cboFileFormat = New System.Windows.Forms.ComboBox
        Me.grpMotionBuffers = New System.Windows.Forms.GroupBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.numRecPostMotion = New System.Windows.Forms.NumericUpDown
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.numRecPreMotion = New System.Windows.Forms.NumericUpDown
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.chkRecordAudio = New System.Windows.Forms.CheckBox
        Me.cboQuality = New System.Windows.Forms.ComboBox
        Me.chkWatermark = New System.Windows.Forms.CheckBox
        Me.chkCapAudio = New System.Windows.Forms.CheckBox
        Me.grpAdvanced = New System.Windows.Forms.GroupBox
        Me.btnShowTranscode = New System.Windows.Forms.Button
        Me.grpTranscode = New System.Windows.Forms.GroupBox
        Me.chkEnableTranscoding = New System.Windows.Forms.CheckBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.cboRecQuality = New System.Windows.Forms.ComboBox
        Me.chkUDP = New System.Windows.Forms.CheckBox
        Me.chkRecMotionAlways = New System.Windows.Forms.CheckBox
        Me.chkCaptureRate = New System.Windows.Forms.CheckBox
        Me.btnAdvanced = New System.Windows.Forms.Button
        Me.Label22 = New System.Windows.Forms.Label
        Me.txtCameraID = New System.Windows.Forms.TextBox
        Me.lblCapture = New System.Windows.Forms.Label
        Me.cboCaptureFormat = New System.Windows.Forms.ComboBox
        Me.btnConfig = New System.Windows.Forms.Button
        Me.chkEnableVCA = New System.Windows.Forms.CheckBox
        Me.lblAudio = New System.Windows.Forms.Label
        Me.lblRecordAlways = New System.Windows.Forms.Label
        Me.numAlwaysFPS = New System.Windows.Forms.NumericUpDown
        CType(Me.numRecFps, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMotionBuffers.SuspendLayout()
        CType(Me.numRecPostMotion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numRecPreMotion, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpAdvanced.SuspendLayout()
        Me.grpTranscode.SuspendLayout()
        CType(Me.numAlwaysFPS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'cboResolution
        '
        Me.cboResolution.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboResolution.FormattingEnabled = True
        resources.ApplyResources(Me.cboResolution, "cboResolution")
        Me.cboResolution.Name = "cboResolution"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'numRecFps
        '
        resources.ApplyResources(Me.numRecFps, "numRecFps")
        Me.numRecFps.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.numRecFps.Name = "numRecFps"
        Me.numRecFps.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'cboRecTime
        '
        Me.cboRecTime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRecTime.FormattingEnabled = True
        resources.ApplyResources(Me.cboRecTime, "cboRecTime")
        Me.cboRecTime.Name = "cboRecTime"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'cboRecordingType
        '
        Me.cboRecordingType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRecordingType.FormattingEnabled = True
        resources.ApplyResources(Me.cboRecordingType, "cboRecordingType")
        Me.cboRecordingType.Name = "cboRecordingType"
        '
        'lblFileFormat
        '
        Me.lblFileFormat.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.lblFileFormat, "lblFileFormat")
        Me.lblFileFormat.Name = "lblFileFormat"
        '
        'cboFileFormat
        '
        Me.cboFileFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFileFormat.FormattingEnabled = True
        resources.ApplyResources(Me.cboFileFormat, "cboFileFormat")
        Me.cboFileFormat.Name = "cboFileFormat"
        '
        'grpMotionBuffers
        '
        Me.grpMotionBuffers.Controls.Add(Me.Label18)
        Me.grpMotionBuffers.Controls.Add(Me.numRecPostMotion)
        Me.grpMotionBuffers.Controls.Add(Me.Label17)
        Me.grpMotionBuffers.Controls.Add(Me.Label16)
        Me.grpMotionBuffers.Controls.Add(Me.numRecPreMotion)
        Me.grpMotionBuffers.Controls.Add(Me.Label15)
        Me.grpMotionBuffers.Controls.Add(Me.Label14)
        Me.grpMotionBuffers.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.grpMotionBuffers, "grpMotionBuffers")
        Me.grpMotionBuffers.Name = "grpMotionBuffers"
        Me.grpMotionBuffers.TabStop = False
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'numRecPostMotion
        '
        resources.ApplyResources(Me.numRecPostMotion, "numRecPostMotion")
        Me.numRecPostMotion.Maximum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.numRecPostMotion.Name = "numRecPostMotion"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'numRecPreMotion
        '
        resources.ApplyResources(Me.numRecPreMotion, "numRecPreMotion")
        Me.numRecPreMotion.Maximum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.numRecPreMotion.Name = "numRecPreMotion"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'chkRecordAudio
        '
        resources.ApplyResources(Me.chkRecordAudio, "chkRecordAudio")
        Me.chkRecordAudio.Name = "chkRecordAudio"
        Me.chkRecordAudio.UseVisualStyleBackColor = True
        '
        'cboQuality
        '
        Me.cboQuality.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboQuality.FormattingEnabled = True
        resources.ApplyResources(Me.cboQuality, "cboQuality")
        Me.cboQuality.Name = "cboQuality"
        '
        'chkWatermark
        '
        Me.chkWatermark.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.chkWatermark, "chkWatermark")
        Me.chkWatermark.Name = "chkWatermark"
        Me.chkWatermark.UseVisualStyleBackColor = True
        '
        'chkCapAudio
        '
        resources.ApplyResources(Me.chkCapAudio, "chkCapAudio")
        Me.chkCapAudio.Name = "chkCapAudio"
        Me.chkCapAudio.UseVisualStyleBackColor = True
        '
        'grpAdvanced
        '
        Me.grpAdvanced.Controls.Add(Me.btnShowTranscode)
        Me.grpAdvanced.Controls.Add(Me.grpTranscode)
        Me.grpAdvanced.Controls.Add(Me.chkUDP)
        Me.grpAdvanced.Controls.Add(Me.chkRecMotionAlways)
        Me.grpAdvanced.Controls.Add(Me.chkWatermark)
        Me.grpAdvanced.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        resources.ApplyResources(Me.grpAdvanced, "grpAdvanced")
        Me.grpAdvanced.Name = "grpAdvanced"
        Me.grpAdvanced.TabStop = False
        '
        'btnShowTranscode
        '
        Me.btnShowTranscode.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.btnShowTranscode, "btnShowTranscode")
        Me.btnShowTranscode.Name = "btnShowTranscode"
        Me.btnShowTranscode.UseVisualStyleBackColor = True
        '
        'grpTranscode
        '
        Me.grpTranscode.Controls.Add(Me.chkEnableTranscoding)
        Me.grpTranscode.Controls.Add(Me.Label21)
        Me.grpTranscode.Controls.Add(Me.Label20)
        Me.grpTranscode.Controls.Add(Me.cboRecQuality)
        Me.grpTranscode.Controls.Add(Me.cboFileFormat)
        Me.grpTranscode.Controls.Add(Me.lblFileFormat)
        resources.ApplyResources(Me.grpTranscode, "grpTranscode")
        Me.grpTranscode.Name = "grpTranscode"
        Me.grpTranscode.TabStop = False
        '
        'chkEnableTranscoding
        '
        resources.ApplyResources(Me.chkEnableTranscoding, "chkEnableTranscoding")
        Me.chkEnableTranscoding.ForeColor = System.Drawing.Color.Black
        Me.chkEnableTranscoding.Name = "chkEnableTranscoding"
        Me.chkEnableTranscoding.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'cboRecQuality
        '
        Me.cboRecQuality.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRecQuality.FormattingEnabled = True
        resources.ApplyResources(Me.cboRecQuality, "cboRecQuality")
        Me.cboRecQuality.Name = "cboRecQuality"
        '
        'chkUDP
        '
        resources.ApplyResources(Me.chkUDP, "chkUDP")
        Me.chkUDP.Name = "chkUDP"
        Me.chkUDP.UseVisualStyleBackColor = True
        '
        'chkRecMotionAlways
        '
        Me.chkRecMotionAlways.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.chkRecMotionAlways, "chkRecMotionAlways")
        Me.chkRecMotionAlways.Name = "chkRecMotionAlways"
        Me.chkRecMotionAlways.UseVisualStyleBackColor = True
        '
        'chkCaptureRate
        '
        resources.ApplyResources(Me.chkCaptureRate, "chkCaptureRate")
        Me.chkCaptureRate.Name = "chkCaptureRate"
        Me.chkCaptureRate.UseVisualStyleBackColor = True
        '
        'btnAdvanced
        '
        resources.ApplyResources(Me.btnAdvanced, "btnAdvanced")
        Me.btnAdvanced.Name = "btnAdvanced"
        Me.btnAdvanced.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'txtCameraID
        '
        Me.txtCameraID.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        resources.ApplyResources(Me.txtCameraID, "txtCameraID")
        Me.txtCameraID.Name = "txtCameraID"
        Me.txtCameraID.ReadOnly = True
        '
        'lblCapture
        '
        resources.ApplyResources(Me.lblCapture, "lblCapture")
        Me.lblCapture.Name = "lblCapture"
        '
        'cboCaptureFormat
        '
        Me.cboCaptureFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCaptureFormat.FormattingEnabled = True
        resources.ApplyResources(Me.cboCaptureFormat, "cboCaptureFormat")
        Me.cboCaptureFormat.Name = "cboCaptureFormat"
        '
        'btnConfig
        '
        resources.ApplyResources(Me.btnConfig, "btnConfig")
        Me.btnConfig.Name = "btnConfig"
        Me.btnConfig.UseVisualStyleBackColor = True
        '
        'chkEnableVCA
        '
        resources.ApplyResources(Me.chkEnableVCA, "chkEnableVCA")
        Me.chkEnableVCA.Name = "chkEnableVCA"
        Me.chkEnableVCA.UseVisualStyleBackColor = True
        '
        'lblAudio
        '
        resources.ApplyResources(Me.lblAudio, "lblAudio")
        Me.lblAudio.Name = "lblAudio"
        '
        'lblRecordAlways
        '
        resources.ApplyResources(Me.lblRecordAlways, "lblRecordAlways")
        Me.lblRecordAlways.Name = "lblRecordAlways"
        '
        'numAlwaysFPS
        '
        resources.ApplyResources(Me.numAlwaysFPS, "numAlwaysFPS")
        Me.numAlwaysFPS.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.numAlwaysFPS.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numAlwaysFPS.Name = "numAlwaysFPS"
        Me.numAlwaysFPS.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'RecordTab
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.numAlwaysFPS)
        Me.Controls.Add(Me.lblRecordAlways)
        Me.Controls.Add(Me.lblAudio)
        Me.Controls.Add(Me.chkEnableVCA)
        Me.Controls.Add(Me.chkCaptureRate)
        Me.Controls.Add(Me.btnConfig)
        Me.Controls.Add(Me.cboCaptureFormat)
        Me.Controls.Add(Me.lblCapture)
        Me.Controls.Add(Me.txtCameraID)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.btnAdvanced)
        Me.Controls.Add(Me.grpAdvanced)
        Me.Controls.Add(Me.chkCapAudio)
        Me.Controls.Add(Me.cboQuality)
        Me.Controls.Add(Me.chkRecordAudio)
        Me.Controls.Add(Me.grpMotionBuffers)
        Me.Controls.Add(Me.cboRecordingType)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cboRecTime)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.numRecFps)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboResolution)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "RecordTab"
        CType(Me.numRecFps, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMotionBuffers.ResumeLayout(False)
        Me.grpMotionBuffers.PerformLayout()
        CType(Me.numRecPostMotion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numRecPreMotion, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpAdvanced.ResumeLayout(False)
        Me.grpAdvanced.PerformLayout()
        Me.grpTranscode.ResumeLayout(False)
        Me.grpTranscode.PerformLayout()
        CType(Me.numAlwaysFPS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboResolution As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents numRecFps As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboRecTime As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboRecordingType As System.Windows.Forms.ComboBox
    Friend WithEvents lblFileFormat As System.Windows.Forms.Label
    Friend WithEvents cboFileFormat As System.Windows.Forms.ComboBox
    Friend WithEvents grpMotionBuffers As System.Windows.Forms.GroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents numRecPostMotion As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents numRecPreMotion As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents chkRecordAudio As System.Windows.Forms.CheckBox
    Friend WithEvents cboQuality As System.Windows.Forms.ComboBox
    Friend WithEvents chkWatermark As System.Windows.Forms.CheckBox
    Friend WithEvents chkCapAudio As System.Windows.Forms.CheckBox
    Friend WithEvents grpAdvanced As System.Windows.Forms.GroupBox
    Friend WithEvents chkRecMotionAlways As System.Windows.Forms.CheckBox
    Friend WithEvents chkCaptureRate As System.Windows.Forms.CheckBox
    Friend WithEvents btnAdvanced As System.Windows.Forms.Button
    Friend WithEvents cboRecQuality As System.Windows.Forms.ComboBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txtCameraID As System.Windows.Forms.TextBox
    Friend WithEvents lblCapture As System.Windows.Forms.Label
    Friend WithEvents cboCaptureFormat As System.Windows.Forms.ComboBox
    Friend WithEvents btnConfig As System.Windows.Forms.Button
    Friend WithEvents chkUDP As System.Windows.Forms.CheckBox
    Friend WithEvents chkEnableVCA As System.Windows.Forms.CheckBox
    Friend WithEvents grpTranscode As System.Windows.Forms.GroupBox
    Friend WithEvents chkEnableTranscoding As System.Windows.Forms.CheckBox
    Friend WithEvents lblAudio As System.Windows.Forms.Label
    Friend WithEvents btnShowTranscode As System.Windows.Forms.Button
    Friend WithEvents lblRecordAlways As System.Windows.Forms.Label
    Friend WithEvents numAlwaysFPS As System.Windows.Forms.NumericUpDown
End Class
