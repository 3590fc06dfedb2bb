<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1726")> _
Partial Class JoystickDisplay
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(JoystickDisplay))
        Me.panelJoystick = New System.Windows.Forms.Panel()
        Me.panelRing = New System.Windows.Forms.Panel()
        Me.panelMiddle = New System.Windows.Forms.Panel()
        Me.panelDown = New System.Windows.Forms.Panel()
        Me.panelUp = New System.Windows.Forms.Panel()
        Me.panelRight = New System.Windows.Forms.Panel()
        Me.panelLeft = New System.Windows.Forms.Panel()
        Me.cboNumber = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.cboCamera = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.panelJoystick.SuspendLayout()
        Me.panelRing.SuspendLayout()
        Me.SuspendLayout()
        '
        'panelJoystick
        '
        Me.panelJoystick.BackColor = System.Drawing.SystemColors.ControlDark
        Me.panelJoystick.Controls.Add(Me.panelRing)
        Me.panelJoystick.Controls.Add(Me.panelDown)
        Me.panelJoystick.Controls.Add(Me.panelUp)
        Me.panelJoystick.Controls.Add(Me.panelRight)
        Me.panelJoystick.Controls.Add(Me.panelLeft)
        resources.ApplyResources(Me.panelJoystick, "panelJoystick")
        Me.panelJoystick.Name = "panelJoystick"
        '
        'panelRing
        '
        Me.panelRing.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.panelRing.Controls.Add(Me.panelMiddle)
        resources.ApplyResources(Me.panelRing, "panelRing")
        Me.panelRing.Name = "panelRing"
        '
        'panelMiddle
        '
        Me.panelMiddle.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        resources.ApplyResources(Me.panelMiddle, "panelMiddle")
        Me.panelMiddle.Name = "panelMiddle"
        '
        'panelDown
        '
        resources.ApplyResources(Me.panelDown, "panelDown")
        Me.panelDown.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.panelDown.Name = "panelDown"
        '
        'panelUp
        '
        resources.ApplyResources(Me.panelUp, "panelUp")
        Me.panelUp.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.panelUp.Name = "panelUp"
        '
        'panelRight
        '
        resources.ApplyResources(Me.panelRight, "panelRight")
        Me.panelRight.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.panelRight.Name = "panelRight"
        '
        'panelLeft
        '
        resources.ApplyResources(Me.panelLeft, "panelLeft")
        Me.panelLeft.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.panelLeft.Name = "panelLeft"
        '
        'cboNumber
        '
        Me.cboNumber.FormattingEnabled = True
        resources.ApplyResources(Me.cboNumber, "cboNumber")
        Me.cboNumber.Name = "cboNumber"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'btnExit
        '
        resources.ApplyResources(Me.btnExit, "btnExit")
        Me.btnExit.Name = "btnExit"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'cboCamera
        '
        Me.cboCamera.FormattingEnabled = True
        resources.ApplyResources(Me.cboCamera, "cboCamera")
        Me.cboCamera.Name = "cboCamera"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'JoystickDisplay
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboCamera)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboNumber)
        Me.Controls.Add(Me.panelJoystick)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "JoystickDisplay"
        Me.panelJoystick.ResumeLayout(False)
        Me.panelRing.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents panelJoystick As System.Windows.Forms.Panel
    Private WithEvents panelRing As System.Windows.Forms.Panel
    Private WithEvents panelMiddle As System.Windows.Forms.Panel
    Private WithEvents panelDown As System.Windows.Forms.Panel
    Private WithEvents panelUp As System.Windows.Forms.Panel
    Private WithEvents panelRight As System.Windows.Forms.Panel
    Private WithEvents panelLeft As System.Windows.Forms.Panel
    Friend WithEvents cboNumber As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents cboCamera As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
