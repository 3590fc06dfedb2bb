<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JoystickConfig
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(JoystickConfig))
        Me.grpButtons = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btn1 = New System.Windows.Forms.Button()
        Me.btn3 = New System.Windows.Forms.Button()
        Me.btn5 = New System.Windows.Forms.Button()
        Me.btn7 = New System.Windows.Forms.Button()
        Me.btn9 = New System.Windows.Forms.Button()
        Me.btn2 = New System.Windows.Forms.Button()
        Me.btn4 = New System.Windows.Forms.Button()
        Me.btn6 = New System.Windows.Forms.Button()
        Me.btn8 = New System.Windows.Forms.Button()
        Me.btn10 = New System.Windows.Forms.Button()
        Me.txt1 = New System.Windows.Forms.TextBox()
        Me.txt3 = New System.Windows.Forms.TextBox()
        Me.txt10 = New System.Windows.Forms.TextBox()
        Me.txt5 = New System.Windows.Forms.TextBox()
        Me.txt8 = New System.Windows.Forms.TextBox()
        Me.txt7 = New System.Windows.Forms.TextBox()
        Me.txt6 = New System.Windows.Forms.TextBox()
        Me.txt9 = New System.Windows.Forms.TextBox()
        Me.txt4 = New System.Windows.Forms.TextBox()
        Me.txt2 = New System.Windows.Forms.TextBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.txtDeadzone = New System.Windows.Forms.TextBox()
        Me.btnDefault = New System.Windows.Forms.Button()
        Me.trkDeadzone = New System.Windows.Forms.TrackBar()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.chkEnable = New System.Windows.Forms.CheckBox()
        Me.numZoom = New System.Windows.Forms.NumericUpDown()
        Me.numTilt = New System.Windows.Forms.NumericUpDown()
        Me.numPan = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtSuffix = New System.Windows.Forms.TextBox()
        Me.txtPrefix = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.invertCheckZoom = New System.Windows.Forms.CheckBox()
        Me.invertCheckTilt = New System.Windows.Forms.CheckBox()
        Me.invertCheckPan = New System.Windows.Forms.CheckBox()
        Me.label3 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.btnConfig = New System.Windows.Forms.Button()
        Me.grpButtons.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.trkDeadzone, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numZoom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numTilt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPan, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpButtons
        '
        Me.grpButtons.Controls.Add(Me.Label5)
        Me.grpButtons.Controls.Add(Me.btn1)
        Me.grpButtons.Controls.Add(Me.btn3)
        Me.grpButtons.Controls.Add(Me.btn5)
        Me.grpButtons.Controls.Add(Me.btn7)
        Me.grpButtons.Controls.Add(Me.btn9)
        Me.grpButtons.Controls.Add(Me.btn2)
        Me.grpButtons.Controls.Add(Me.btn4)
        Me.grpButtons.Controls.Add(Me.btn6)
        Me.grpButtons.Controls.Add(Me.btn8)
        Me.grpButtons.Controls.Add(Me.btn10)
        Me.grpButtons.Controls.Add(Me.txt1)
        Me.grpButtons.Controls.Add(Me.txt3)
        Me.grpButtons.Controls.Add(Me.txt10)
        Me.grpButtons.Controls.Add(Me.txt5)
        Me.grpButtons.Controls.Add(Me.txt8)
        Me.grpButtons.Controls.Add(Me.txt7)
        Me.grpButtons.Controls.Add(Me.txt6)
        Me.grpButtons.Controls.Add(Me.txt9)
        Me.grpButtons.Controls.Add(Me.txt4)
        Me.grpButtons.Controls.Add(Me.txt2)
        Me.grpButtons.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        resources.ApplyResources(Me.grpButtons, "grpButtons")
        Me.grpButtons.Name = "grpButtons"
        Me.grpButtons.TabStop = False
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'btn1
        '
        Me.btn1.BackColor = System.Drawing.SystemColors.Control
        Me.btn1.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.btn1, "btn1")
        Me.btn1.Name = "btn1"
        Me.btn1.TabStop = False
        Me.btn1.UseVisualStyleBackColor = False
        '
        'btn3
        '
        Me.btn3.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.btn3, "btn3")
        Me.btn3.Name = "btn3"
        Me.btn3.TabStop = False
        Me.btn3.UseVisualStyleBackColor = True
        '
        'btn5
        '
        Me.btn5.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.btn5, "btn5")
        Me.btn5.Name = "btn5"
        Me.btn5.TabStop = False
        Me.btn5.UseVisualStyleBackColor = True
        '
        'btn7
        '
        Me.btn7.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.btn7, "btn7")
        Me.btn7.Name = "btn7"
        Me.btn7.TabStop = False
        Me.btn7.UseVisualStyleBackColor = True
        '
        'btn9
        '
        Me.btn9.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.btn9, "btn9")
        Me.btn9.Name = "btn9"
        Me.btn9.TabStop = False
        Me.btn9.UseVisualStyleBackColor = True
        '
        'btn2
        '
        Me.btn2.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.btn2, "btn2")
        Me.btn2.Name = "btn2"
        Me.btn2.TabStop = False
        Me.btn2.UseVisualStyleBackColor = True
        '
        'btn4
        '
        Me.btn4.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.btn4, "btn4")
        Me.btn4.Name = "btn4"
        Me.btn4.TabStop = False
        Me.btn4.UseVisualStyleBackColor = True
        '
        'btn6
        '
        Me.btn6.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.btn6, "btn6")
        Me.btn6.Name = "btn6"
        Me.btn6.TabStop = False
        Me.btn6.UseVisualStyleBackColor = True
        '
        'btn8
        '
        Me.btn8.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.btn8, "btn8")
        Me.btn8.Name = "btn8"
        Me.btn8.TabStop = False
        Me.btn8.UseVisualStyleBackColor = True
        '
        'btn10
        '
        Me.btn10.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.btn10, "btn10")
        Me.btn10.Name = "btn10"
        Me.btn10.TabStop = False
        Me.btn10.UseVisualStyleBackColor = True
        '
        'txt1
        '
        resources.ApplyResources(Me.txt1, "txt1")
        Me.txt1.Name = "txt1"
        '
        'txt3
        '
        resources.ApplyResources(Me.txt3, "txt3")
        Me.txt3.Name = "txt3"
        '
        'txt10
        '
        resources.ApplyResources(Me.txt10, "txt10")
        Me.txt10.Name = "txt10"
        '
        'txt5
        '
        resources.ApplyResources(Me.txt5, "txt5")
        Me.txt5.Name = "txt5"
        '
        'txt8
        '
        resources.ApplyResources(Me.txt8, "txt8")
        Me.txt8.Name = "txt8"
        '
        'txt7
        '
        resources.ApplyResources(Me.txt7, "txt7")
        Me.txt7.Name = "txt7"
        '
        'txt6
        '
        resources.ApplyResources(Me.txt6, "txt6")
        Me.txt6.Name = "txt6"
        '
        'txt9
        '
        resources.ApplyResources(Me.txt9, "txt9")
        Me.txt9.Name = "txt9"
        '
        'txt4
        '
        resources.ApplyResources(Me.txt4, "txt4")
        Me.txt4.Name = "txt4"
        '
        'txt2
        '
        resources.ApplyResources(Me.txt2, "txt2")
        Me.txt2.Name = "txt2"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnApply
        '
        resources.ApplyResources(Me.btnApply, "btnApply")
        Me.btnApply.Name = "btnApply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.txtDeadzone)
        Me.TabPage1.Controls.Add(Me.btnDefault)
        Me.TabPage1.Controls.Add(Me.trkDeadzone)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.chkEnable)
        Me.TabPage1.Controls.Add(Me.numZoom)
        Me.TabPage1.Controls.Add(Me.numTilt)
        Me.TabPage1.Controls.Add(Me.numPan)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.txtSuffix)
        Me.TabPage1.Controls.Add(Me.txtPrefix)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.invertCheckZoom)
        Me.TabPage1.Controls.Add(Me.invertCheckTilt)
        Me.TabPage1.Controls.Add(Me.invertCheckPan)
        Me.TabPage1.Controls.Add(Me.label3)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.Label7)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'txtDeadzone
        '
        resources.ApplyResources(Me.txtDeadzone, "txtDeadzone")
        Me.txtDeadzone.Name = "txtDeadzone"
        Me.txtDeadzone.ReadOnly = True
        '
        'btnDefault
        '
        resources.ApplyResources(Me.btnDefault, "btnDefault")
        Me.btnDefault.Name = "btnDefault"
        Me.btnDefault.UseVisualStyleBackColor = True
        '
        'trkDeadzone
        '
        resources.ApplyResources(Me.trkDeadzone, "trkDeadzone")
        Me.trkDeadzone.BackColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.trkDeadzone.Maximum = 100
        Me.trkDeadzone.Name = "trkDeadzone"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'chkEnable
        '
        resources.ApplyResources(Me.chkEnable, "chkEnable")
        Me.chkEnable.Name = "chkEnable"
        Me.chkEnable.UseVisualStyleBackColor = True
        '
        'numZoom
        '
        resources.ApplyResources(Me.numZoom, "numZoom")
        Me.numZoom.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numZoom.Name = "numZoom"
        Me.numZoom.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'numTilt
        '
        resources.ApplyResources(Me.numTilt, "numTilt")
        Me.numTilt.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numTilt.Name = "numTilt"
        Me.numTilt.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'numPan
        '
        resources.ApplyResources(Me.numPan, "numPan")
        Me.numPan.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numPan.Name = "numPan"
        Me.numPan.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtSuffix
        '
        resources.ApplyResources(Me.txtSuffix, "txtSuffix")
        Me.txtSuffix.Name = "txtSuffix"
        '
        'txtPrefix
        '
        resources.ApplyResources(Me.txtPrefix, "txtPrefix")
        Me.txtPrefix.Name = "txtPrefix"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'invertCheckZoom
        '
        resources.ApplyResources(Me.invertCheckZoom, "invertCheckZoom")
        Me.invertCheckZoom.Name = "invertCheckZoom"
        Me.invertCheckZoom.UseVisualStyleBackColor = True
        '
        'invertCheckTilt
        '
        resources.ApplyResources(Me.invertCheckTilt, "invertCheckTilt")
        Me.invertCheckTilt.Name = "invertCheckTilt"
        Me.invertCheckTilt.UseVisualStyleBackColor = True
        '
        'invertCheckPan
        '
        resources.ApplyResources(Me.invertCheckPan, "invertCheckPan")
        Me.invertCheckPan.Name = "invertCheckPan"
        Me.invertCheckPan.UseVisualStyleBackColor = True
        '
        'label3
        '
        Me.label3.AutoEllipsis = True
        resources.ApplyResources(Me.label3, "label3")
        Me.label3.Name = "label3"
        '
        'Label6
        '
        Me.Label6.AutoEllipsis = True
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label7
        '
        Me.Label7.AutoEllipsis = True
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.grpButtons)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'btnConfig
        '
        resources.ApplyResources(Me.btnConfig, "btnConfig")
        Me.btnConfig.Name = "btnConfig"
        Me.btnConfig.UseVisualStyleBackColor = True
        '
        'JoystickConfig
        '
        Me.AcceptButton = Me.btnOk
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.btnConfig)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "JoystickConfig"
        Me.grpButtons.ResumeLayout(False)
        Me.grpButtons.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.trkDeadzone, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numZoom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numTilt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPan, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpButtons As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btn1 As System.Windows.Forms.Button
    Friend WithEvents btn3 As System.Windows.Forms.Button
    Friend WithEvents btn5 As System.Windows.Forms.Button
    Friend WithEvents btn7 As System.Windows.Forms.Button
    Friend WithEvents btn9 As System.Windows.Forms.Button
    Friend WithEvents btn2 As System.Windows.Forms.Button
    Friend WithEvents btn4 As System.Windows.Forms.Button
    Friend WithEvents btn6 As System.Windows.Forms.Button
    Friend WithEvents btn8 As System.Windows.Forms.Button
    Friend WithEvents btn10 As System.Windows.Forms.Button
    Friend WithEvents txt1 As System.Windows.Forms.TextBox
    Friend WithEvents txt3 As System.Windows.Forms.TextBox
    Friend WithEvents txt10 As System.Windows.Forms.TextBox
    Friend WithEvents txt5 As System.Windows.Forms.TextBox
    Friend WithEvents txt8 As System.Windows.Forms.TextBox
    Friend WithEvents txt7 As System.Windows.Forms.TextBox
    Friend WithEvents txt6 As System.Windows.Forms.TextBox
    Friend WithEvents txt9 As System.Windows.Forms.TextBox
    Friend WithEvents txt4 As System.Windows.Forms.TextBox
    Friend WithEvents txt2 As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSuffix As System.Windows.Forms.TextBox
    Friend WithEvents txtPrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents invertCheckZoom As System.Windows.Forms.CheckBox
    Private WithEvents invertCheckTilt As System.Windows.Forms.CheckBox
    Private WithEvents invertCheckPan As System.Windows.Forms.CheckBox
    Private WithEvents label3 As System.Windows.Forms.Label
    Private WithEvents Label6 As System.Windows.Forms.Label
    Private WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnConfig As System.Windows.Forms.Button
    Friend WithEvents numZoom As System.Windows.Forms.NumericUpDown
    Friend WithEvents numTilt As System.Windows.Forms.NumericUpDown
    Friend WithEvents numPan As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkEnable As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents trkDeadzone As System.Windows.Forms.TrackBar
    Friend WithEvents btnDefault As System.Windows.Forms.Button
    Friend WithEvents txtDeadzone As System.Windows.Forms.TextBox
End Class
