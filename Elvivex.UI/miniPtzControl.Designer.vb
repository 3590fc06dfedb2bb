<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class miniPtzControl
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(miniPtzControl))
        Me.btnLeftUp = New System.Windows.Forms.PictureBox()
        Me.btnUp = New System.Windows.Forms.PictureBox()
        Me.btnUpRight = New System.Windows.Forms.PictureBox()
        Me.btnLeft = New System.Windows.Forms.PictureBox()
        Me.btnStop = New System.Windows.Forms.PictureBox()
        Me.btnRight = New System.Windows.Forms.PictureBox()
        Me.btnLeftDown = New System.Windows.Forms.PictureBox()
        Me.btnDown = New System.Windows.Forms.PictureBox()
        Me.btnDownRight = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnZoomIn = New System.Windows.Forms.PictureBox()
        Me.btnZoomOut = New System.Windows.Forms.PictureBox()
        Me.btnFocusNear = New System.Windows.Forms.PictureBox()
        Me.btnFocusFar = New System.Windows.Forms.PictureBox()
        Me.btnOpen = New System.Windows.Forms.PictureBox()
        Me.btnClose = New System.Windows.Forms.PictureBox()
        Me.btnCam = New System.Windows.Forms.PictureBox()
        Me.btnPreset = New System.Windows.Forms.PictureBox()
        CType(Me.btnLeftUp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnUp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnUpRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnStop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnLeftDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnDownRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnZoomIn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnZoomOut, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnFocusNear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnFocusFar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnOpen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnCam, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnPreset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnLeftUp
        '
        resources.ApplyResources(Me.btnLeftUp, "btnLeftUp")
        Me.btnLeftUp.Name = "btnLeftUp"
        Me.btnLeftUp.TabStop = False
        Me.btnLeftUp.Tag = "cmdLeftUp"
        '
        'btnUp
        '
        resources.ApplyResources(Me.btnUp, "btnUp")
        Me.btnUp.Name = "btnUp"
        Me.btnUp.TabStop = False
        Me.btnUp.Tag = "cmdTiltUp"
        '
        'btnUpRight
        '
        resources.ApplyResources(Me.btnUpRight, "btnUpRight")
        Me.btnUpRight.Name = "btnUpRight"
        Me.btnUpRight.TabStop = False
        Me.btnUpRight.Tag = "cmdRightUp"
        '
        'btnLeft
        '
        resources.ApplyResources(Me.btnLeft, "btnLeft")
        Me.btnLeft.Name = "btnLeft"
        Me.btnLeft.TabStop = False
        Me.btnLeft.Tag = "cmdPanLeft"
        '
        'btnStop
        '
        resources.ApplyResources(Me.btnStop, "btnStop")
        Me.btnStop.Name = "btnStop"
        Me.btnStop.TabStop = False
        Me.btnStop.Tag = "cmdHome"
        '
        'btnRight
        '
        resources.ApplyResources(Me.btnRight, "btnRight")
        Me.btnRight.Name = "btnRight"
        Me.btnRight.TabStop = False
        Me.btnRight.Tag = "cmdPanRight"
        '
        'btnLeftDown
        '
        resources.ApplyResources(Me.btnLeftDown, "btnLeftDown")
        Me.btnLeftDown.Name = "btnLeftDown"
        Me.btnLeftDown.TabStop = False
        Me.btnLeftDown.Tag = "cmdDownLeft"
        '
        'btnDown
        '
        resources.ApplyResources(Me.btnDown, "btnDown")
        Me.btnDown.Name = "btnDown"
        Me.btnDown.TabStop = False
        Me.btnDown.Tag = "cmdTiltDown"
        '
        'btnDownRight
        '
        resources.ApplyResources(Me.btnDownRight, "btnDownRight")
        Me.btnDownRight.Name = "btnDownRight"
        Me.btnDownRight.TabStop = False
        Me.btnDownRight.Tag = "cmdDownRight"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'btnZoomIn
        '
        resources.ApplyResources(Me.btnZoomIn, "btnZoomIn")
        Me.btnZoomIn.Name = "btnZoomIn"
        Me.btnZoomIn.TabStop = False
        Me.btnZoomIn.Tag = "cmdZoomIn"
        '
        'btnZoomOut
        '
        resources.ApplyResources(Me.btnZoomOut, "btnZoomOut")
        Me.btnZoomOut.Name = "btnZoomOut"
        Me.btnZoomOut.TabStop = False
        Me.btnZoomOut.Tag = "cmdZoomOut"
        '
        'btnFocusNear
        '
        resources.ApplyResources(Me.btnFocusNear, "btnFocusNear")
        Me.btnFocusNear.Name = "btnFocusNear"
        Me.btnFocusNear.TabStop = False
        Me.btnFocusNear.Tag = "cmdFocusNear"
        '
        'btnFocusFar
        '
        resources.ApplyResources(Me.btnFocusFar, "btnFocusFar")
        Me.btnFocusFar.Name = "btnFocusFar"
        Me.btnFocusFar.TabStop = False
        Me.btnFocusFar.Tag = "cmdFocusFar"
        '
        'btnOpen
        '
        resources.ApplyResources(Me.btnOpen, "btnOpen")
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.TabStop = False
        Me.btnOpen.Tag = "cmdShutterOpen"
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.TabStop = False
        Me.btnClose.Tag = "cmdShutterClose"
        '
        'btnCam
        '
        resources.ApplyResources(Me.btnCam, "btnCam")
        Me.btnCam.Name = "btnCam"
        Me.btnCam.TabStop = False
        '
        'btnPreset
        '
        resources.ApplyResources(Me.btnPreset, "btnPreset")
        Me.btnPreset.Name = "btnPreset"
        Me.btnPreset.TabStop = False
        '
        'miniPtzControl
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.Controls.Add(Me.btnPreset)
        Me.Controls.Add(Me.btnCam)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnOpen)
        Me.Controls.Add(Me.btnFocusFar)
        Me.Controls.Add(Me.btnFocusNear)
        Me.Controls.Add(Me.btnZoomOut)
        Me.Controls.Add(Me.btnZoomIn)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnDownRight)
        Me.Controls.Add(Me.btnDown)
        Me.Controls.Add(Me.btnLeftDown)
        Me.Controls.Add(Me.btnRight)
        Me.Controls.Add(Me.btnStop)
        Me.Controls.Add(Me.btnLeft)
        Me.Controls.Add(Me.btnUpRight)
        Me.Controls.Add(Me.btnUp)
        Me.Controls.Add(Me.btnLeftUp)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "miniPtzControl"
        CType(Me.btnLeftUp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnUp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnUpRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnStop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnLeftDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnDownRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnZoomIn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnZoomOut, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnFocusNear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnFocusFar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnOpen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnCam, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnPreset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnLeftUp As System.Windows.Forms.PictureBox
    Friend WithEvents btnUp As System.Windows.Forms.PictureBox
    Friend WithEvents btnUpRight As System.Windows.Forms.PictureBox
    Friend WithEvents btnLeft As System.Windows.Forms.PictureBox
    Friend WithEvents btnStop As System.Windows.Forms.PictureBox
    Friend WithEvents btnRight As System.Windows.Forms.PictureBox
    Friend WithEvents btnLeftDown As System.Windows.Forms.PictureBox
    Friend WithEvents btnDown As System.Windows.Forms.PictureBox
    Friend WithEvents btnDownRight As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnZoomIn As System.Windows.Forms.PictureBox
    Friend WithEvents btnZoomOut As System.Windows.Forms.PictureBox
    Friend WithEvents btnFocusNear As System.Windows.Forms.PictureBox
    Friend WithEvents btnFocusFar As System.Windows.Forms.PictureBox
    Friend WithEvents btnOpen As System.Windows.Forms.PictureBox
    Friend WithEvents btnClose As System.Windows.Forms.PictureBox
    Friend WithEvents btnCam As System.Windows.Forms.PictureBox
    Friend WithEvents btnPreset As System.Windows.Forms.PictureBox
End Class
