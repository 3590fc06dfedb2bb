Imports Elvivex.UI.LocalServerItem

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PTZControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PTZControl))
        Me.btnClose = New System.Windows.Forms.PictureBox()
        Me.btnOpen = New System.Windows.Forms.PictureBox()
        Me.btnFocusFar = New System.Windows.Forms.PictureBox()
        Me.btnFocusNear = New System.Windows.Forms.PictureBox()
        Me.btnZoomOut = New System.Windows.Forms.PictureBox()
        Me.btnZoomIn = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnDownRight = New System.Windows.Forms.PictureBox()
        Me.btnDown = New System.Windows.Forms.PictureBox()
        Me.btnLeftDown = New System.Windows.Forms.PictureBox()
        Me.btnRight = New System.Windows.Forms.PictureBox()
        Me.btnStop = New System.Windows.Forms.PictureBox()
        Me.btnLeft = New System.Windows.Forms.PictureBox()
        Me.btnUpRight = New System.Windows.Forms.PictureBox()
        Me.btnUp = New System.Windows.Forms.PictureBox()
        Me.btnLeftUp = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.picMaxMin = New System.Windows.Forms.PictureBox()
        Me.pnlTitle = New System.Windows.Forms.Panel()
        Me.picPopOut = New System.Windows.Forms.PictureBox()
        Me.tmrUpdateCamera = New System.Windows.Forms.Timer(Me.components)
        Me.pnlPtz = New System.Windows.Forms.Panel()
        Me.chkDptz = New System.Windows.Forms.CheckBox()
        Me.chkJPTZ = New System.Windows.Forms.CheckBox()
        Me.tmrJoystick = New System.Windows.Forms.Timer(Me.components)
        Me.tbSpeed = New System.Windows.Forms.TrackBar()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        CType(Me.btnClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnOpen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnFocusFar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnFocusNear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnZoomOut, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnZoomIn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnDownRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnLeftDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnStop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnUpRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnUp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnLeftUp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picMaxMin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTitle.SuspendLayout()
        CType(Me.picPopOut, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPtz.SuspendLayout()
        CType(Me.tbSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.TabStop = False
        Me.btnClose.Tag = "cmdShutterClose"
        '
        'btnOpen
        '
        resources.ApplyResources(Me.btnOpen, "btnOpen")
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.TabStop = False
        Me.btnOpen.Tag = "cmdShutterOpen"
        '
        'btnFocusFar
        '
        resources.ApplyResources(Me.btnFocusFar, "btnFocusFar")
        Me.btnFocusFar.Name = "btnFocusFar"
        Me.btnFocusFar.TabStop = False
        Me.btnFocusFar.Tag = "cmdFocusFar"
        '
        'btnFocusNear
        '
        resources.ApplyResources(Me.btnFocusNear, "btnFocusNear")
        Me.btnFocusNear.Name = "btnFocusNear"
        Me.btnFocusNear.TabStop = False
        Me.btnFocusNear.Tag = "cmdFocusNear"
        '
        'btnZoomOut
        '
        resources.ApplyResources(Me.btnZoomOut, "btnZoomOut")
        Me.btnZoomOut.Name = "btnZoomOut"
        Me.btnZoomOut.TabStop = False
        Me.btnZoomOut.Tag = "cmdZoomOut"
        '
        'btnZoomIn
        '
        resources.ApplyResources(Me.btnZoomIn, "btnZoomIn")
        Me.btnZoomIn.Name = "btnZoomIn"
        Me.btnZoomIn.TabStop = False
        Me.btnZoomIn.Tag = "cmdZoomIn"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'btnDownRight
        '
        resources.ApplyResources(Me.btnDownRight, "btnDownRight")
        Me.btnDownRight.Name = "btnDownRight"
        Me.btnDownRight.TabStop = False
        Me.btnDownRight.Tag = "cmdDownRight"
        '
        'btnDown
        '
        resources.ApplyResources(Me.btnDown, "btnDown")
        Me.btnDown.Name = "btnDown"
        Me.btnDown.TabStop = False
        Me.btnDown.Tag = "cmdTiltDown"
        '
        'btnLeftDown
        '
        resources.ApplyResources(Me.btnLeftDown, "btnLeftDown")
        Me.btnLeftDown.Name = "btnLeftDown"
        Me.btnLeftDown.TabStop = False
        Me.btnLeftDown.Tag = "cmdDownLeft"
        '
        'btnRight
        '
        resources.ApplyResources(Me.btnRight, "btnRight")
        Me.btnRight.Name = "btnRight"
        Me.btnRight.TabStop = False
        Me.btnRight.Tag = "cmdPanRight"
        '
        'btnStop
        '
        resources.ApplyResources(Me.btnStop, "btnStop")
        Me.btnStop.Name = "btnStop"
        Me.btnStop.TabStop = False
        Me.btnStop.Tag = "cmdStop"
        '
        'btnLeft
        '
        resources.ApplyResources(Me.btnLeft, "btnLeft")
        Me.btnLeft.Name = "btnLeft"
        Me.btnLeft.TabStop = False
        Me.btnLeft.Tag = "cmdPanLeft"
        '
        'btnUpRight
        '
        resources.ApplyResources(Me.btnUpRight, "btnUpRight")
        Me.btnUpRight.Name = "btnUpRight"
        Me.btnUpRight.TabStop = False
        Me.btnUpRight.Tag = "cmdRightUp"
        '
        'btnUp
        '
        resources.ApplyResources(Me.btnUp, "btnUp")
        Me.btnUp.Name = "btnUp"
        Me.btnUp.TabStop = False
        Me.btnUp.Tag = "cmdTiltUp"
        '
        'btnLeftUp
        '
        resources.ApplyResources(Me.btnLeftUp, "btnLeftUp")
        Me.btnLeftUp.Name = "btnLeftUp"
        Me.btnLeftUp.TabStop = False
        Me.btnLeftUp.Tag = "cmdLeftUp"
        '
        'lblTitle
        '
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        Me.lblTitle.ForeColor = System.Drawing.Color.Black
        Me.lblTitle.Name = "lblTitle"
        '
        'picMaxMin
        '
        resources.ApplyResources(Me.picMaxMin, "picMaxMin")
        Me.picMaxMin.BackColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.picMaxMin.Name = "picMaxMin"
        Me.picMaxMin.TabStop = False
        '
        'pnlTitle
        '
        Me.pnlTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(217, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.pnlTitle.Controls.Add(Me.picPopOut)
        Me.pnlTitle.Controls.Add(Me.lblTitle)
        Me.pnlTitle.Controls.Add(Me.picMaxMin)
        resources.ApplyResources(Me.pnlTitle, "pnlTitle")
        Me.pnlTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.pnlTitle.Name = "pnlTitle"
        '
        'picPopOut
        '
        resources.ApplyResources(Me.picPopOut, "picPopOut")
        Me.picPopOut.BackColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.picPopOut.Name = "picPopOut"
        Me.picPopOut.TabStop = False
        '
        'tmrUpdateCamera
        '
        Me.tmrUpdateCamera.Interval = 500
        '
        'pnlPtz
        '
        Me.pnlPtz.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.pnlPtz.Controls.Add(Me.btnClose)
        Me.pnlPtz.Controls.Add(Me.btnZoomIn)
        Me.pnlPtz.Controls.Add(Me.btnOpen)
        Me.pnlPtz.Controls.Add(Me.btnLeftUp)
        Me.pnlPtz.Controls.Add(Me.btnFocusFar)
        Me.pnlPtz.Controls.Add(Me.btnUp)
        Me.pnlPtz.Controls.Add(Me.btnFocusNear)
        Me.pnlPtz.Controls.Add(Me.btnUpRight)
        Me.pnlPtz.Controls.Add(Me.btnZoomOut)
        Me.pnlPtz.Controls.Add(Me.btnLeft)
        Me.pnlPtz.Controls.Add(Me.btnStop)
        Me.pnlPtz.Controls.Add(Me.btnRight)
        Me.pnlPtz.Controls.Add(Me.Panel1)
        Me.pnlPtz.Controls.Add(Me.btnLeftDown)
        Me.pnlPtz.Controls.Add(Me.btnDownRight)
        Me.pnlPtz.Controls.Add(Me.btnDown)
        resources.ApplyResources(Me.pnlPtz, "pnlPtz")
        Me.pnlPtz.Name = "pnlPtz"
        '
        'chkDptz
        '
        resources.ApplyResources(Me.chkDptz, "chkDptz")
        Me.chkDptz.ForeColor = System.Drawing.Color.Black
        Me.chkDptz.Name = "chkDptz"
        Me.chkDptz.UseVisualStyleBackColor = True
        '
        'chkJPTZ
        '
        resources.ApplyResources(Me.chkJPTZ, "chkJPTZ")
        Me.chkJPTZ.ForeColor = System.Drawing.Color.Black
        Me.chkJPTZ.Name = "chkJPTZ"
        Me.chkJPTZ.UseVisualStyleBackColor = True
        '
        'tmrJoystick
        '
        '
        'tbSpeed
        '
        resources.ApplyResources(Me.tbSpeed, "tbSpeed")
        Me.tbSpeed.Maximum = 100
        Me.tbSpeed.Minimum = 1
        Me.tbSpeed.Name = "tbSpeed"
        Me.tbSpeed.TickStyle = System.Windows.Forms.TickStyle.None
        Me.tbSpeed.Value = 50
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.Label3.Name = "Label3"
        '
        'PTZControl
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.tbSpeed)
        Me.Controls.Add(Me.chkJPTZ)
        Me.Controls.Add(Me.chkDptz)
        Me.Controls.Add(Me.pnlPtz)
        Me.Controls.Add(Me.pnlTitle)
        Me.Name = "PTZControl"
        CType(Me.btnClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnOpen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnFocusFar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnFocusNear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnZoomOut, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnZoomIn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnDownRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnLeftDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnStop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnUpRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnUp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnLeftUp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picMaxMin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        CType(Me.picPopOut, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPtz.ResumeLayout(False)
        CType(Me.tbSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.PictureBox
    Friend WithEvents btnOpen As System.Windows.Forms.PictureBox
    Friend WithEvents btnFocusFar As System.Windows.Forms.PictureBox
    Friend WithEvents btnFocusNear As System.Windows.Forms.PictureBox
    Friend WithEvents btnZoomOut As System.Windows.Forms.PictureBox
    Friend WithEvents btnZoomIn As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnDownRight As System.Windows.Forms.PictureBox
    Friend WithEvents btnDown As System.Windows.Forms.PictureBox
    Friend WithEvents btnLeftDown As System.Windows.Forms.PictureBox
    Friend WithEvents btnRight As System.Windows.Forms.PictureBox
    Friend WithEvents btnStop As System.Windows.Forms.PictureBox
    Friend WithEvents btnLeft As System.Windows.Forms.PictureBox
    Friend WithEvents btnUpRight As System.Windows.Forms.PictureBox
    Friend WithEvents btnUp As System.Windows.Forms.PictureBox
    Friend WithEvents btnLeftUp As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents picMaxMin As System.Windows.Forms.PictureBox
    Friend WithEvents pnlTitle As System.Windows.Forms.Panel
    Friend WithEvents tmrUpdateCamera As System.Windows.Forms.Timer
    Friend WithEvents pnlPtz As System.Windows.Forms.Panel
    Friend WithEvents chkDptz As System.Windows.Forms.CheckBox
    Friend WithEvents chkJPTZ As System.Windows.Forms.CheckBox
    Friend WithEvents tmrJoystick As System.Windows.Forms.Timer
    Friend WithEvents picPopOut As System.Windows.Forms.PictureBox
    Friend WithEvents tbSpeed As System.Windows.Forms.TrackBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label

End Class
