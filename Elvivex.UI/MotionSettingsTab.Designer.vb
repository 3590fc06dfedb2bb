<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MotionSettingsTab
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MotionSettingsTab))
        Me.lblMotion = New System.Windows.Forms.Label
        Me.grpServer = New System.Windows.Forms.GroupBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.btnClear = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        Me.btnProperties = New System.Windows.Forms.Button
        Me.lstMotionSettings = New System.Windows.Forms.ListBox
        Me.txtSensitivity = New System.Windows.Forms.TextBox
        Me.trkSensitivity = New System.Windows.Forms.TrackBar
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtTrigger = New System.Windows.Forms.TextBox
        Me.trkEvent = New System.Windows.Forms.TrackBar
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.tmrUI = New System.Windows.Forms.Timer(Me.components)
        Me.chkPause = New System.Windows.Forms.CheckBox
        Me.pbarProgress = New System.Windows.Forms.ProgressBar
        Me.lblIndicator = New System.Windows.Forms.Label
        Me.picLevel = New System.Windows.Forms.PictureBox
        Me.pnlBorder = New System.Windows.Forms.Panel
        Me.rdoServerSide = New System.Windows.Forms.RadioButton
        Me.rdoCameraSide = New System.Windows.Forms.RadioButton
        Me.grpCameraSide = New System.Windows.Forms.GroupBox
        Me.btnClearAllCamera = New System.Windows.Forms.Button
        Me.btnDeletCamera = New System.Windows.Forms.Button
        Me.btnPropertiesCamera = New System.Windows.Forms.Button
        Me.lstZones = New System.Windows.Forms.ListBox
        Me.txtSensitivity2 = New System.Windows.Forms.TextBox
        Me.trkSensitivity2 = New System.Windows.Forms.TrackBar
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtEvent2 = New System.Windows.Forms.TextBox
        Me.trkEvent2 = New System.Windows.Forms.TrackBar
        Me.Label8 = New System.Windows.Forms.Label
        Me.rdoUseCameraSettings = New System.Windows.Forms.RadioButton
        Me.Label9 = New System.Windows.Forms.Label
        Me.rdoCsMotionZones = New System.Windows.Forms.RadioButton
        Me.rdoCsEntireImage = New System.Windows.Forms.RadioButton
        Me.btnFullSize = New System.Windows.Forms.Button
        Me.grpServer.SuspendLayout()
        CType(Me.trkSensitivity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkEvent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCameraSide.SuspendLayout()
        CType(Me.trkSensitivity2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkEvent2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblMotion
        '
        Me.lblMotion.BackColor = System.Drawing.SystemColors.ControlText
        Me.lblMotion.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.lblMotion, "lblMotion")
        Me.lblMotion.Name = "lblMotion"
        Me.lblMotion.Tag = "Motion"
        '
        'grpServer
        '
        Me.grpServer.Controls.Add(Me.Label11)
        Me.grpServer.Controls.Add(Me.Label10)
        Me.grpServer.Controls.Add(Me.btnClear)
        Me.grpServer.Controls.Add(Me.btnDelete)
        Me.grpServer.Controls.Add(Me.btnProperties)
        Me.grpServer.Controls.Add(Me.lstMotionSettings)
        Me.grpServer.Controls.Add(Me.txtSensitivity)
        Me.grpServer.Controls.Add(Me.trkSensitivity)
        Me.grpServer.Controls.Add(Me.Label4)
        Me.grpServer.Controls.Add(Me.txtTrigger)
        Me.grpServer.Controls.Add(Me.trkEvent)
        Me.grpServer.Controls.Add(Me.Label1)
        Me.grpServer.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.grpServer, "grpServer")
        Me.grpServer.Name = "grpServer"
        Me.grpServer.TabStop = False
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'btnClear
        '
        Me.btnClear.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.btnClear, "btnClear")
        Me.btnClear.Name = "btnClear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        Me.btnDelete.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnProperties
        '
        Me.btnProperties.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.btnProperties, "btnProperties")
        Me.btnProperties.Name = "btnProperties"
        Me.btnProperties.UseVisualStyleBackColor = True
        '
        'lstMotionSettings
        '
        Me.lstMotionSettings.FormattingEnabled = True
        resources.ApplyResources(Me.lstMotionSettings, "lstMotionSettings")
        Me.lstMotionSettings.Name = "lstMotionSettings"
        '
        'txtSensitivity
        '
        resources.ApplyResources(Me.txtSensitivity, "txtSensitivity")
        Me.txtSensitivity.Name = "txtSensitivity"
        Me.txtSensitivity.ReadOnly = True
        Me.txtSensitivity.TabStop = False
        '
        'trkSensitivity
        '
        resources.ApplyResources(Me.trkSensitivity, "trkSensitivity")
        Me.trkSensitivity.Maximum = 100
        Me.trkSensitivity.Name = "trkSensitivity"
        Me.trkSensitivity.TickFrequency = 10
        Me.trkSensitivity.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Name = "Label4"
        '
        'txtTrigger
        '
        resources.ApplyResources(Me.txtTrigger, "txtTrigger")
        Me.txtTrigger.Name = "txtTrigger"
        Me.txtTrigger.ReadOnly = True
        Me.txtTrigger.TabStop = False
        '
        'trkEvent
        '
        resources.ApplyResources(Me.trkEvent, "trkEvent")
        Me.trkEvent.Maximum = 30
        Me.trkEvent.Minimum = 1
        Me.trkEvent.Name = "trkEvent"
        Me.trkEvent.TickFrequency = 10
        Me.trkEvent.TickStyle = System.Windows.Forms.TickStyle.None
        Me.trkEvent.Value = 1
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Name = "Label1"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'tmrUI
        '
        Me.tmrUI.Enabled = True
        '
        'chkPause
        '
        resources.ApplyResources(Me.chkPause, "chkPause")
        Me.chkPause.Name = "chkPause"
        Me.chkPause.UseVisualStyleBackColor = True
        '
        'pbarProgress
        '
        resources.ApplyResources(Me.pbarProgress, "pbarProgress")
        Me.pbarProgress.Maximum = 30
        Me.pbarProgress.Name = "pbarProgress"
        '
        'lblIndicator
        '
        Me.lblIndicator.BackColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        resources.ApplyResources(Me.lblIndicator, "lblIndicator")
        Me.lblIndicator.Name = "lblIndicator"
        '
        'picLevel
        '
        resources.ApplyResources(Me.picLevel, "picLevel")
        Me.picLevel.Name = "picLevel"
        Me.picLevel.TabStop = False
        '
        'pnlBorder
        '
        Me.pnlBorder.BackColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        resources.ApplyResources(Me.pnlBorder, "pnlBorder")
        Me.pnlBorder.Name = "pnlBorder"
        '
        'rdoServerSide
        '
        resources.ApplyResources(Me.rdoServerSide, "rdoServerSide")
        Me.rdoServerSide.Name = "rdoServerSide"
        Me.rdoServerSide.TabStop = True
        Me.rdoServerSide.UseVisualStyleBackColor = True
        '
        'rdoCameraSide
        '
        resources.ApplyResources(Me.rdoCameraSide, "rdoCameraSide")
        Me.rdoCameraSide.Name = "rdoCameraSide"
        Me.rdoCameraSide.TabStop = True
        Me.rdoCameraSide.UseVisualStyleBackColor = True
        '
        'grpCameraSide
        '
        Me.grpCameraSide.Controls.Add(Me.btnClearAllCamera)
        Me.grpCameraSide.Controls.Add(Me.btnDeletCamera)
        Me.grpCameraSide.Controls.Add(Me.btnPropertiesCamera)
        Me.grpCameraSide.Controls.Add(Me.lstZones)
        Me.grpCameraSide.Controls.Add(Me.txtSensitivity2)
        Me.grpCameraSide.Controls.Add(Me.trkSensitivity2)
        Me.grpCameraSide.Controls.Add(Me.Label5)
        Me.grpCameraSide.Controls.Add(Me.Label7)
        Me.grpCameraSide.Controls.Add(Me.txtEvent2)
        Me.grpCameraSide.Controls.Add(Me.trkEvent2)
        Me.grpCameraSide.Controls.Add(Me.Label8)
        Me.grpCameraSide.Controls.Add(Me.rdoUseCameraSettings)
        Me.grpCameraSide.Controls.Add(Me.Label9)
        Me.grpCameraSide.Controls.Add(Me.rdoCsMotionZones)
        Me.grpCameraSide.Controls.Add(Me.rdoCsEntireImage)
        resources.ApplyResources(Me.grpCameraSide, "grpCameraSide")
        Me.grpCameraSide.Name = "grpCameraSide"
        Me.grpCameraSide.TabStop = False
        '
        'btnClearAllCamera
        '
        Me.btnClearAllCamera.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.btnClearAllCamera, "btnClearAllCamera")
        Me.btnClearAllCamera.Name = "btnClearAllCamera"
        Me.btnClearAllCamera.UseVisualStyleBackColor = True
        '
        'btnDeletCamera
        '
        Me.btnDeletCamera.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.btnDeletCamera, "btnDeletCamera")
        Me.btnDeletCamera.Name = "btnDeletCamera"
        Me.btnDeletCamera.UseVisualStyleBackColor = True
        '
        'btnPropertiesCamera
        '
        Me.btnPropertiesCamera.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.btnPropertiesCamera, "btnPropertiesCamera")
        Me.btnPropertiesCamera.Name = "btnPropertiesCamera"
        Me.btnPropertiesCamera.UseVisualStyleBackColor = True
        '
        'lstZones
        '
        Me.lstZones.FormattingEnabled = True
        resources.ApplyResources(Me.lstZones, "lstZones")
        Me.lstZones.Name = "lstZones"
        '
        'txtSensitivity2
        '
        resources.ApplyResources(Me.txtSensitivity2, "txtSensitivity2")
        Me.txtSensitivity2.Name = "txtSensitivity2"
        Me.txtSensitivity2.ReadOnly = True
        Me.txtSensitivity2.TabStop = False
        '
        'trkSensitivity2
        '
        resources.ApplyResources(Me.trkSensitivity2, "trkSensitivity2")
        Me.trkSensitivity2.Maximum = 100
        Me.trkSensitivity2.Name = "trkSensitivity2"
        Me.trkSensitivity2.TickFrequency = 10
        Me.trkSensitivity2.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Name = "Label5"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Name = "Label7"
        '
        'txtEvent2
        '
        resources.ApplyResources(Me.txtEvent2, "txtEvent2")
        Me.txtEvent2.Name = "txtEvent2"
        Me.txtEvent2.ReadOnly = True
        Me.txtEvent2.TabStop = False
        '
        'trkEvent2
        '
        resources.ApplyResources(Me.trkEvent2, "trkEvent2")
        Me.trkEvent2.Maximum = 30
        Me.trkEvent2.Minimum = 1
        Me.trkEvent2.Name = "trkEvent2"
        Me.trkEvent2.TickFrequency = 10
        Me.trkEvent2.TickStyle = System.Windows.Forms.TickStyle.None
        Me.trkEvent2.Value = 1
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Name = "Label8"
        '
        'rdoUseCameraSettings
        '
        resources.ApplyResources(Me.rdoUseCameraSettings, "rdoUseCameraSettings")
        Me.rdoUseCameraSettings.Checked = True
        Me.rdoUseCameraSettings.Name = "rdoUseCameraSettings"
        Me.rdoUseCameraSettings.TabStop = True
        Me.rdoUseCameraSettings.UseVisualStyleBackColor = True
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Name = "Label9"
        '
        'rdoCsMotionZones
        '
        resources.ApplyResources(Me.rdoCsMotionZones, "rdoCsMotionZones")
        Me.rdoCsMotionZones.Name = "rdoCsMotionZones"
        Me.rdoCsMotionZones.UseVisualStyleBackColor = True
        '
        'rdoCsEntireImage
        '
        resources.ApplyResources(Me.rdoCsEntireImage, "rdoCsEntireImage")
        Me.rdoCsEntireImage.Name = "rdoCsEntireImage"
        Me.rdoCsEntireImage.UseVisualStyleBackColor = True
        '
        'btnFullSize
        '
        resources.ApplyResources(Me.btnFullSize, "btnFullSize")
        Me.btnFullSize.Name = "btnFullSize"
        Me.btnFullSize.UseVisualStyleBackColor = True
        '
        'MotionSettingsTab
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnFullSize)
        Me.Controls.Add(Me.grpCameraSide)
        Me.Controls.Add(Me.grpServer)
        Me.Controls.Add(Me.rdoCameraSide)
        Me.Controls.Add(Me.rdoServerSide)
        Me.Controls.Add(Me.pnlBorder)
        Me.Controls.Add(Me.picLevel)
        Me.Controls.Add(Me.lblIndicator)
        Me.Controls.Add(Me.pbarProgress)
        Me.Controls.Add(Me.chkPause)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblMotion)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "MotionSettingsTab"
        Me.grpServer.ResumeLayout(False)
        Me.grpServer.PerformLayout()
        CType(Me.trkSensitivity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkEvent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLevel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCameraSide.ResumeLayout(False)
        Me.grpCameraSide.PerformLayout()
        CType(Me.trkSensitivity2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkEvent2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblMotion As System.Windows.Forms.Label
    Friend WithEvents grpServer As System.Windows.Forms.GroupBox
    Friend WithEvents trkEvent As System.Windows.Forms.TrackBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTrigger As System.Windows.Forms.TextBox
    Friend WithEvents txtSensitivity As System.Windows.Forms.TextBox
    Friend WithEvents trkSensitivity As System.Windows.Forms.TrackBar
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnProperties As System.Windows.Forms.Button
    Friend WithEvents lstMotionSettings As System.Windows.Forms.ListBox
    Friend WithEvents tmrUI As System.Windows.Forms.Timer
    Friend WithEvents chkPause As System.Windows.Forms.CheckBox
    Friend WithEvents pbarProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents lblIndicator As System.Windows.Forms.Label
    Friend WithEvents picLevel As System.Windows.Forms.PictureBox
    Friend WithEvents pnlBorder As System.Windows.Forms.Panel
    Friend WithEvents rdoServerSide As System.Windows.Forms.RadioButton
    Friend WithEvents rdoCameraSide As System.Windows.Forms.RadioButton
    Friend WithEvents grpCameraSide As System.Windows.Forms.GroupBox
    Friend WithEvents btnClearAllCamera As System.Windows.Forms.Button
    Friend WithEvents btnDeletCamera As System.Windows.Forms.Button
    Friend WithEvents btnPropertiesCamera As System.Windows.Forms.Button
    Friend WithEvents lstZones As System.Windows.Forms.ListBox
    Friend WithEvents txtSensitivity2 As System.Windows.Forms.TextBox
    Friend WithEvents trkSensitivity2 As System.Windows.Forms.TrackBar
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtEvent2 As System.Windows.Forms.TextBox
    Friend WithEvents trkEvent2 As System.Windows.Forms.TrackBar
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents rdoCsMotionZones As System.Windows.Forms.RadioButton
    Friend WithEvents rdoCsEntireImage As System.Windows.Forms.RadioButton
    Friend WithEvents rdoUseCameraSettings As System.Windows.Forms.RadioButton
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents btnFullSize As System.Windows.Forms.Button
End Class
