<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CameraVideoSettingsAdvanced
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CameraVideoSettingsAdvanced))
        Me.lblShutterSpeed = New System.Windows.Forms.Label()
        Me.lblGainStyle = New System.Windows.Forms.Label()
        Me.grpAdvnaced = New System.Windows.Forms.GroupBox()
        Me.cboLightGrabber = New System.Windows.Forms.ComboBox()
        Me.cboLightBehavior = New System.Windows.Forms.ComboBox()
        Me.cboAutoGain = New System.Windows.Forms.ComboBox()
        Me.cboGainStyle = New System.Windows.Forms.ComboBox()
        Me.lblSaturation = New System.Windows.Forms.Label()
        Me.lblLightgrabber = New System.Windows.Forms.Label()
        Me.grpSentry = New System.Windows.Forms.GroupBox()
        Me.chkUnwarp180 = New System.Windows.Forms.CheckBox()
        Me.btnConfig = New System.Windows.Forms.Button()
        Me.chkUseDefault = New System.Windows.Forms.CheckBox()
        Me.numRad = New System.Windows.Forms.NumericUpDown()
        Me.numY = New System.Windows.Forms.NumericUpDown()
        Me.numX = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.grp360 = New System.Windows.Forms.GroupBox()
        Me.cboOrientation = New System.Windows.Forms.ComboBox()
        Me.LabelCamPosition = New System.Windows.Forms.Label()
        Me.cboRPL = New System.Windows.Forms.ComboBox()
        Me.LabelImmerVision = New System.Windows.Forms.Label()
        Me.chkPanamorph = New System.Windows.Forms.CheckBox()
        Me.grpAssociations = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboAssociatedCameras = New System.Windows.Forms.ComboBox()
        Me.grpAdvnaced.SuspendLayout()
        Me.grpSentry.SuspendLayout()
        CType(Me.numRad, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp360.SuspendLayout()
        Me.grpAssociations.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblShutterSpeed
        '
        resources.ApplyResources(Me.lblShutterSpeed, "lblShutterSpeed")
        Me.lblShutterSpeed.Name = "lblShutterSpeed"
        '
        'lblGainStyle
        '
        resources.ApplyResources(Me.lblGainStyle, "lblGainStyle")
        Me.lblGainStyle.Name = "lblGainStyle"
        '
        'grpAdvnaced
        '
        Me.grpAdvnaced.Controls.Add(Me.cboLightGrabber)
        Me.grpAdvnaced.Controls.Add(Me.cboLightBehavior)
        Me.grpAdvnaced.Controls.Add(Me.cboAutoGain)
        Me.grpAdvnaced.Controls.Add(Me.cboGainStyle)
        Me.grpAdvnaced.Controls.Add(Me.lblSaturation)
        Me.grpAdvnaced.Controls.Add(Me.lblLightgrabber)
        Me.grpAdvnaced.Controls.Add(Me.lblGainStyle)
        Me.grpAdvnaced.Controls.Add(Me.lblShutterSpeed)
        Me.grpAdvnaced.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        resources.ApplyResources(Me.grpAdvnaced, "grpAdvnaced")
        Me.grpAdvnaced.Name = "grpAdvnaced"
        Me.grpAdvnaced.TabStop = False
        '
        'cboLightGrabber
        '
        Me.cboLightGrabber.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLightGrabber.FormattingEnabled = True
        resources.ApplyResources(Me.cboLightGrabber, "cboLightGrabber")
        Me.cboLightGrabber.Name = "cboLightGrabber"
        '
        'cboLightBehavior
        '
        Me.cboLightBehavior.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLightBehavior.FormattingEnabled = True
        resources.ApplyResources(Me.cboLightBehavior, "cboLightBehavior")
        Me.cboLightBehavior.Name = "cboLightBehavior"
        '
        'cboAutoGain
        '
        Me.cboAutoGain.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAutoGain.FormattingEnabled = True
        resources.ApplyResources(Me.cboAutoGain, "cboAutoGain")
        Me.cboAutoGain.Name = "cboAutoGain"
        '
        'cboGainStyle
        '
        Me.cboGainStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGainStyle.FormattingEnabled = True
        resources.ApplyResources(Me.cboGainStyle, "cboGainStyle")
        Me.cboGainStyle.Name = "cboGainStyle"
        '
        'lblSaturation
        '
        resources.ApplyResources(Me.lblSaturation, "lblSaturation")
        Me.lblSaturation.Name = "lblSaturation"
        '
        'lblLightgrabber
        '
        resources.ApplyResources(Me.lblLightgrabber, "lblLightgrabber")
        Me.lblLightgrabber.Name = "lblLightgrabber"
        '
        'grpSentry
        '
        Me.grpSentry.Controls.Add(Me.chkUnwarp180)
        Me.grpSentry.Controls.Add(Me.btnConfig)
        Me.grpSentry.Controls.Add(Me.chkUseDefault)
        Me.grpSentry.Controls.Add(Me.numRad)
        Me.grpSentry.Controls.Add(Me.numY)
        Me.grpSentry.Controls.Add(Me.numX)
        Me.grpSentry.Controls.Add(Me.Label3)
        Me.grpSentry.Controls.Add(Me.Label2)
        Me.grpSentry.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.grpSentry, "grpSentry")
        Me.grpSentry.Name = "grpSentry"
        Me.grpSentry.TabStop = False
        '
        'chkUnwarp180
        '
        resources.ApplyResources(Me.chkUnwarp180, "chkUnwarp180")
        Me.chkUnwarp180.Name = "chkUnwarp180"
        Me.chkUnwarp180.UseVisualStyleBackColor = True
        '
        'btnConfig
        '
        resources.ApplyResources(Me.btnConfig, "btnConfig")
        Me.btnConfig.Name = "btnConfig"
        Me.btnConfig.UseVisualStyleBackColor = True
        '
        'chkUseDefault
        '
        resources.ApplyResources(Me.chkUseDefault, "chkUseDefault")
        Me.chkUseDefault.Name = "chkUseDefault"
        Me.chkUseDefault.UseVisualStyleBackColor = True
        '
        'numRad
        '
        resources.ApplyResources(Me.numRad, "numRad")
        Me.numRad.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numRad.Name = "numRad"
        '
        'numY
        '
        resources.ApplyResources(Me.numY, "numY")
        Me.numY.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numY.Name = "numY"
        '
        'numX
        '
        resources.ApplyResources(Me.numX, "numX")
        Me.numX.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numX.Name = "numX"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'grp360
        '
        Me.grp360.Controls.Add(Me.cboOrientation)
        Me.grp360.Controls.Add(Me.LabelCamPosition)
        Me.grp360.Controls.Add(Me.cboRPL)
        Me.grp360.Controls.Add(Me.LabelImmerVision)
        Me.grp360.Controls.Add(Me.chkPanamorph)
        resources.ApplyResources(Me.grp360, "grp360")
        Me.grp360.Name = "grp360"
        Me.grp360.TabStop = False
        '
        'cboOrientation
        '
        Me.cboOrientation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOrientation.FormattingEnabled = True
        Me.cboOrientation.Items.AddRange(New Object() {resources.GetString("cboOrientation.Items"), resources.GetString("cboOrientation.Items1"), resources.GetString("cboOrientation.Items2")})
        resources.ApplyResources(Me.cboOrientation, "cboOrientation")
        Me.cboOrientation.Name = "cboOrientation"
        '
        'LabelCamPosition
        '
        resources.ApplyResources(Me.LabelCamPosition, "LabelCamPosition")
        Me.LabelCamPosition.Name = "LabelCamPosition"
        '
        'cboRPL
        '
        Me.cboRPL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRPL.FormattingEnabled = True
        Me.cboRPL.Items.AddRange(New Object() {resources.GetString("cboRPL.Items"), resources.GetString("cboRPL.Items1")})
        resources.ApplyResources(Me.cboRPL, "cboRPL")
        Me.cboRPL.Name = "cboRPL"
        '
        'LabelImmerVision
        '
        resources.ApplyResources(Me.LabelImmerVision, "LabelImmerVision")
        Me.LabelImmerVision.Name = "LabelImmerVision"
        '
        'chkPanamorph
        '
        resources.ApplyResources(Me.chkPanamorph, "chkPanamorph")
        Me.chkPanamorph.Name = "chkPanamorph"
        Me.chkPanamorph.UseVisualStyleBackColor = True
        '
        'grpAssociations
        '
        Me.grpAssociations.Controls.Add(Me.Label6)
        Me.grpAssociations.Controls.Add(Me.cboAssociatedCameras)
        resources.ApplyResources(Me.grpAssociations, "grpAssociations")
        Me.grpAssociations.Name = "grpAssociations"
        Me.grpAssociations.TabStop = False
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'cboAssociatedCameras
        '
        Me.cboAssociatedCameras.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAssociatedCameras.FormattingEnabled = True
        resources.ApplyResources(Me.cboAssociatedCameras, "cboAssociatedCameras")
        Me.cboAssociatedCameras.Name = "cboAssociatedCameras"
        '
        'CameraVideoSettingsAdvanced
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpAssociations)
        Me.Controls.Add(Me.grp360)
        Me.Controls.Add(Me.grpSentry)
        Me.Controls.Add(Me.grpAdvnaced)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "CameraVideoSettingsAdvanced"
        Me.grpAdvnaced.ResumeLayout(False)
        Me.grpSentry.ResumeLayout(False)
        Me.grpSentry.PerformLayout()
        CType(Me.numRad, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp360.ResumeLayout(False)
        Me.grp360.PerformLayout()
        Me.grpAssociations.ResumeLayout(False)
        Me.grpAssociations.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblShutterSpeed As System.Windows.Forms.Label
    Friend WithEvents lblGainStyle As System.Windows.Forms.Label
    Friend WithEvents grpAdvnaced As System.Windows.Forms.GroupBox
    Friend WithEvents lblSaturation As System.Windows.Forms.Label
    Friend WithEvents lblLightgrabber As System.Windows.Forms.Label
    Friend WithEvents cboGainStyle As System.Windows.Forms.ComboBox
    Friend WithEvents cboAutoGain As System.Windows.Forms.ComboBox
    Friend WithEvents cboLightBehavior As System.Windows.Forms.ComboBox
    Friend WithEvents cboLightGrabber As System.Windows.Forms.ComboBox
    Friend WithEvents grpSentry As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents numRad As System.Windows.Forms.NumericUpDown
    Friend WithEvents numY As System.Windows.Forms.NumericUpDown
    Friend WithEvents numX As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkUseDefault As System.Windows.Forms.CheckBox
    Friend WithEvents btnConfig As System.Windows.Forms.Button
    Friend WithEvents grp360 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelImmerVision As System.Windows.Forms.Label
    Friend WithEvents chkPanamorph As System.Windows.Forms.CheckBox
    Friend WithEvents cboRPL As System.Windows.Forms.ComboBox
    Friend WithEvents cboOrientation As System.Windows.Forms.ComboBox
    Friend WithEvents LabelCamPosition As System.Windows.Forms.Label
    Friend WithEvents grpAssociations As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboAssociatedCameras As System.Windows.Forms.ComboBox
    Friend WithEvents chkUnwarp180 As System.Windows.Forms.CheckBox
End Class
