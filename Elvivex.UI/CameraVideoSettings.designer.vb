Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Public Class CameraVideoSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CameraVideoSettings))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.scrollHue = New System.Windows.Forms.HScrollBar()
        Me.txtHue = New System.Windows.Forms.TextBox()
        Me.lblHue = New System.Windows.Forms.Label()
        Me.scrollBrightness = New System.Windows.Forms.HScrollBar()
        Me.txtBrightness = New System.Windows.Forms.TextBox()
        Me.lblBrightness = New System.Windows.Forms.Label()
        Me.scrollSharpness = New System.Windows.Forms.HScrollBar()
        Me.txtSharpness = New System.Windows.Forms.TextBox()
        Me.lblSharpness = New System.Windows.Forms.Label()
        Me.scrollContrast = New System.Windows.Forms.HScrollBar()
        Me.txtContrast = New System.Windows.Forms.TextBox()
        Me.lblContrast = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cboRotate = New System.Windows.Forms.ComboBox()
        Me.lblLive = New System.Windows.Forms.Label()
        Me.scrollSaturation = New System.Windows.Forms.HScrollBar()
        Me.txtSaturation = New System.Windows.Forms.TextBox()
        Me.lblSaturation = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.txtRed = New System.Windows.Forms.TextBox()
        Me.scrollRed = New System.Windows.Forms.HScrollBar()
        Me.lblRed = New System.Windows.Forms.Label()
        Me.scrollBlue = New System.Windows.Forms.HScrollBar()
        Me.txtGreen = New System.Windows.Forms.TextBox()
        Me.txtBlue = New System.Windows.Forms.TextBox()
        Me.lblGreen = New System.Windows.Forms.Label()
        Me.lblBlue = New System.Windows.Forms.Label()
        Me.scrollGreen = New System.Windows.Forms.HScrollBar()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.scrollHue)
        Me.GroupBox1.Controls.Add(Me.txtHue)
        Me.GroupBox1.Controls.Add(Me.lblHue)
        Me.GroupBox1.Controls.Add(Me.scrollBrightness)
        Me.GroupBox1.Controls.Add(Me.txtBrightness)
        Me.GroupBox1.Controls.Add(Me.lblBrightness)
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(129, Byte), Integer))
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'scrollHue
        '
        Me.scrollHue.LargeChange = 1
        resources.ApplyResources(Me.scrollHue, "scrollHue")
        Me.scrollHue.Name = "scrollHue"
        Me.scrollHue.Value = 50
        '
        'txtHue
        '
        Me.txtHue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(129, Byte), Integer))
        resources.ApplyResources(Me.txtHue, "txtHue")
        Me.txtHue.Name = "txtHue"
        Me.txtHue.ReadOnly = True
        Me.txtHue.TabStop = False
        '
        'lblHue
        '
        resources.ApplyResources(Me.lblHue, "lblHue")
        Me.lblHue.Name = "lblHue"
        '
        'scrollBrightness
        '
        Me.scrollBrightness.LargeChange = 1
        resources.ApplyResources(Me.scrollBrightness, "scrollBrightness")
        Me.scrollBrightness.Name = "scrollBrightness"
        Me.scrollBrightness.Value = 50
        '
        'txtBrightness
        '
        Me.txtBrightness.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(129, Byte), Integer))
        resources.ApplyResources(Me.txtBrightness, "txtBrightness")
        Me.txtBrightness.Name = "txtBrightness"
        Me.txtBrightness.ReadOnly = True
        Me.txtBrightness.TabStop = False
        '
        'lblBrightness
        '
        resources.ApplyResources(Me.lblBrightness, "lblBrightness")
        Me.lblBrightness.Name = "lblBrightness"
        '
        'scrollSharpness
        '
        Me.scrollSharpness.LargeChange = 1
        resources.ApplyResources(Me.scrollSharpness, "scrollSharpness")
        Me.scrollSharpness.Name = "scrollSharpness"
        Me.scrollSharpness.Value = 50
        '
        'txtSharpness
        '
        Me.txtSharpness.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(129, Byte), Integer))
        resources.ApplyResources(Me.txtSharpness, "txtSharpness")
        Me.txtSharpness.Name = "txtSharpness"
        Me.txtSharpness.ReadOnly = True
        Me.txtSharpness.TabStop = False
        '
        'lblSharpness
        '
        resources.ApplyResources(Me.lblSharpness, "lblSharpness")
        Me.lblSharpness.Name = "lblSharpness"
        '
        'scrollContrast
        '
        Me.scrollContrast.LargeChange = 1
        resources.ApplyResources(Me.scrollContrast, "scrollContrast")
        Me.scrollContrast.Name = "scrollContrast"
        Me.scrollContrast.Value = 50
        '
        'txtContrast
        '
        Me.txtContrast.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(129, Byte), Integer))
        resources.ApplyResources(Me.txtContrast, "txtContrast")
        Me.txtContrast.Name = "txtContrast"
        Me.txtContrast.ReadOnly = True
        Me.txtContrast.TabStop = False
        '
        'lblContrast
        '
        resources.ApplyResources(Me.lblContrast, "lblContrast")
        Me.lblContrast.Name = "lblContrast"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cboRotate)
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(129, Byte), Integer))
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'cboRotate
        '
        Me.cboRotate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRotate.FormattingEnabled = True
        resources.ApplyResources(Me.cboRotate, "cboRotate")
        Me.cboRotate.Name = "cboRotate"
        '
        'lblLive
        '
        Me.lblLive.BackColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.lblLive.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(129, Byte), Integer))
        resources.ApplyResources(Me.lblLive, "lblLive")
        Me.lblLive.Name = "lblLive"
        '
        'scrollSaturation
        '
        Me.scrollSaturation.LargeChange = 1
        resources.ApplyResources(Me.scrollSaturation, "scrollSaturation")
        Me.scrollSaturation.Name = "scrollSaturation"
        Me.scrollSaturation.Value = 50
        '
        'txtSaturation
        '
        Me.txtSaturation.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(129, Byte), Integer))
        resources.ApplyResources(Me.txtSaturation, "txtSaturation")
        Me.txtSaturation.Name = "txtSaturation"
        Me.txtSaturation.ReadOnly = True
        Me.txtSaturation.TabStop = False
        '
        'lblSaturation
        '
        resources.ApplyResources(Me.lblSaturation, "lblSaturation")
        Me.lblSaturation.Name = "lblSaturation"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtSaturation)
        Me.GroupBox3.Controls.Add(Me.scrollSaturation)
        Me.GroupBox3.Controls.Add(Me.lblSaturation)
        Me.GroupBox3.Controls.Add(Me.scrollSharpness)
        Me.GroupBox3.Controls.Add(Me.txtContrast)
        Me.GroupBox3.Controls.Add(Me.txtSharpness)
        Me.GroupBox3.Controls.Add(Me.lblContrast)
        Me.GroupBox3.Controls.Add(Me.lblSharpness)
        Me.GroupBox3.Controls.Add(Me.scrollContrast)
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(129, Byte), Integer))
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txtRed)
        Me.GroupBox4.Controls.Add(Me.scrollRed)
        Me.GroupBox4.Controls.Add(Me.lblRed)
        Me.GroupBox4.Controls.Add(Me.scrollBlue)
        Me.GroupBox4.Controls.Add(Me.txtGreen)
        Me.GroupBox4.Controls.Add(Me.txtBlue)
        Me.GroupBox4.Controls.Add(Me.lblGreen)
        Me.GroupBox4.Controls.Add(Me.lblBlue)
        Me.GroupBox4.Controls.Add(Me.scrollGreen)
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(129, Byte), Integer))
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'txtRed
        '
        Me.txtRed.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(129, Byte), Integer))
        resources.ApplyResources(Me.txtRed, "txtRed")
        Me.txtRed.Name = "txtRed"
        Me.txtRed.ReadOnly = True
        Me.txtRed.TabStop = False
        '
        'scrollRed
        '
        Me.scrollRed.LargeChange = 1
        resources.ApplyResources(Me.scrollRed, "scrollRed")
        Me.scrollRed.Name = "scrollRed"
        Me.scrollRed.Value = 50
        '
        'lblRed
        '
        resources.ApplyResources(Me.lblRed, "lblRed")
        Me.lblRed.Name = "lblRed"
        '
        'scrollBlue
        '
        Me.scrollBlue.LargeChange = 1
        resources.ApplyResources(Me.scrollBlue, "scrollBlue")
        Me.scrollBlue.Name = "scrollBlue"
        Me.scrollBlue.Value = 50
        '
        'txtGreen
        '
        Me.txtGreen.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(129, Byte), Integer))
        resources.ApplyResources(Me.txtGreen, "txtGreen")
        Me.txtGreen.Name = "txtGreen"
        Me.txtGreen.ReadOnly = True
        Me.txtGreen.TabStop = False
        '
        'txtBlue
        '
        Me.txtBlue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(129, Byte), Integer))
        resources.ApplyResources(Me.txtBlue, "txtBlue")
        Me.txtBlue.Name = "txtBlue"
        Me.txtBlue.ReadOnly = True
        Me.txtBlue.TabStop = False
        '
        'lblGreen
        '
        resources.ApplyResources(Me.lblGreen, "lblGreen")
        Me.lblGreen.Name = "lblGreen"
        '
        'lblBlue
        '
        resources.ApplyResources(Me.lblBlue, "lblBlue")
        Me.lblBlue.Name = "lblBlue"
        '
        'scrollGreen
        '
        Me.scrollGreen.LargeChange = 1
        resources.ApplyResources(Me.scrollGreen, "scrollGreen")
        Me.scrollGreen.Name = "scrollGreen"
        Me.scrollGreen.Value = 50
        '
        'CameraVideoSettings
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.lblLive)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "CameraVideoSettings"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtBrightness As System.Windows.Forms.TextBox
    Friend WithEvents lblBrightness As System.Windows.Forms.Label
    Friend WithEvents scrollBrightness As System.Windows.Forms.HScrollBar
    Friend WithEvents scrollHue As System.Windows.Forms.HScrollBar
    Friend WithEvents txtHue As System.Windows.Forms.TextBox
    Friend WithEvents lblHue As System.Windows.Forms.Label
    Friend WithEvents scrollSharpness As System.Windows.Forms.HScrollBar
    Friend WithEvents txtSharpness As System.Windows.Forms.TextBox
    Friend WithEvents lblSharpness As System.Windows.Forms.Label
    Friend WithEvents scrollContrast As System.Windows.Forms.HScrollBar
    Friend WithEvents txtContrast As System.Windows.Forms.TextBox
    Friend WithEvents lblContrast As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cboRotate As System.Windows.Forms.ComboBox
    Friend WithEvents lblLive As System.Windows.Forms.Label
    Friend WithEvents scrollSaturation As System.Windows.Forms.HScrollBar
    Friend WithEvents txtSaturation As System.Windows.Forms.TextBox
    Friend WithEvents lblSaturation As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txtRed As System.Windows.Forms.TextBox
    Friend WithEvents scrollRed As System.Windows.Forms.HScrollBar
    Friend WithEvents lblRed As System.Windows.Forms.Label
    Friend WithEvents scrollBlue As System.Windows.Forms.HScrollBar
    Friend WithEvents txtGreen As System.Windows.Forms.TextBox
    Friend WithEvents txtBlue As System.Windows.Forms.TextBox
    Friend WithEvents lblGreen As System.Windows.Forms.Label
    Friend WithEvents lblBlue As System.Windows.Forms.Label
    Friend WithEvents scrollGreen As System.Windows.Forms.HScrollBar
End Class
