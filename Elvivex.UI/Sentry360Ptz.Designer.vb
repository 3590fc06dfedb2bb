<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Sentry360Ptz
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Sentry360Ptz))
        Me.pnlPtz = New System.Windows.Forms.Panel()
        Me.btnClose = New System.Windows.Forms.PictureBox()
        Me.btnZoomIn = New System.Windows.Forms.PictureBox()
        Me.btnOpen = New System.Windows.Forms.PictureBox()
        Me.btnLeftUp = New System.Windows.Forms.PictureBox()
        Me.btnFocusFar = New System.Windows.Forms.PictureBox()
        Me.btnUp = New System.Windows.Forms.PictureBox()
        Me.btnFocusNear = New System.Windows.Forms.PictureBox()
        Me.btnUpRight = New System.Windows.Forms.PictureBox()
        Me.btnZoomOut = New System.Windows.Forms.PictureBox()
        Me.btnLeft = New System.Windows.Forms.PictureBox()
        Me.btnStop = New System.Windows.Forms.PictureBox()
        Me.btnRight = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnLeftDown = New System.Windows.Forms.PictureBox()
        Me.btnDownRight = New System.Windows.Forms.PictureBox()
        Me.btnDown = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lstViews = New System.Windows.Forms.ListBox()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.pnlPtz.SuspendLayout()
        CType(Me.btnClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnZoomIn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnOpen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnLeftUp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnFocusFar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnUp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnFocusNear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnUpRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnZoomOut, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnStop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnLeftDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnDownRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlPtz
        '
        Me.pnlPtz.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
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
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.TabStop = False
        Me.btnClose.Tag = "cmdShutterClose"
        '
        'btnZoomIn
        '
        resources.ApplyResources(Me.btnZoomIn, "btnZoomIn")
        Me.btnZoomIn.Name = "btnZoomIn"
        Me.btnZoomIn.TabStop = False
        Me.btnZoomIn.Tag = "cmdZoomIn"
        '
        'btnOpen
        '
        resources.ApplyResources(Me.btnOpen, "btnOpen")
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.TabStop = False
        Me.btnOpen.Tag = "cmdShutterOpen"
        '
        'btnLeftUp
        '
        resources.ApplyResources(Me.btnLeftUp, "btnLeftUp")
        Me.btnLeftUp.Name = "btnLeftUp"
        Me.btnLeftUp.TabStop = False
        Me.btnLeftUp.Tag = "cmdLeftUp"
        '
        'btnFocusFar
        '
        resources.ApplyResources(Me.btnFocusFar, "btnFocusFar")
        Me.btnFocusFar.Name = "btnFocusFar"
        Me.btnFocusFar.TabStop = False
        Me.btnFocusFar.Tag = "cmdFocusFar"
        '
        'btnUp
        '
        resources.ApplyResources(Me.btnUp, "btnUp")
        Me.btnUp.Name = "btnUp"
        Me.btnUp.TabStop = False
        Me.btnUp.Tag = "cmdTiltUp"
        '
        'btnFocusNear
        '
        resources.ApplyResources(Me.btnFocusNear, "btnFocusNear")
        Me.btnFocusNear.Name = "btnFocusNear"
        Me.btnFocusNear.TabStop = False
        Me.btnFocusNear.Tag = "cmdFocusNear"
        '
        'btnUpRight
        '
        resources.ApplyResources(Me.btnUpRight, "btnUpRight")
        Me.btnUpRight.Name = "btnUpRight"
        Me.btnUpRight.TabStop = False
        Me.btnUpRight.Tag = "cmdRightUp"
        '
        'btnZoomOut
        '
        resources.ApplyResources(Me.btnZoomOut, "btnZoomOut")
        Me.btnZoomOut.Name = "btnZoomOut"
        Me.btnZoomOut.TabStop = False
        Me.btnZoomOut.Tag = "cmdZoomOut"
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
        Me.btnStop.Tag = "cmdStop"
        '
        'btnRight
        '
        resources.ApplyResources(Me.btnRight, "btnRight")
        Me.btnRight.Name = "btnRight"
        Me.btnRight.TabStop = False
        Me.btnRight.Tag = "cmdPanRight"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'btnLeftDown
        '
        resources.ApplyResources(Me.btnLeftDown, "btnLeftDown")
        Me.btnLeftDown.Name = "btnLeftDown"
        Me.btnLeftDown.TabStop = False
        Me.btnLeftDown.Tag = "cmdDownLeft"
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
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Name = "Label1"
        '
        'lstViews
        '
        Me.lstViews.FormattingEnabled = True
        resources.ApplyResources(Me.lstViews, "lstViews")
        Me.lstViews.Name = "lstViews"
        '
        'btnAdd
        '
        Me.btnAdd.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'btnRemove
        '
        Me.btnRemove.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.btnRemove, "btnRemove")
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.UseVisualStyleBackColor = True
        '
        'Sentry360Ptz
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.lstViews)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.pnlPtz)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Sentry360Ptz"
        Me.pnlPtz.ResumeLayout(False)
        CType(Me.btnClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnZoomIn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnOpen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnLeftUp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnFocusFar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnUp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnFocusNear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnUpRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnZoomOut, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnStop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnLeftDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnDownRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlPtz As System.Windows.Forms.Panel
    Friend WithEvents btnClose As System.Windows.Forms.PictureBox
    Friend WithEvents btnZoomIn As System.Windows.Forms.PictureBox
    Friend WithEvents btnOpen As System.Windows.Forms.PictureBox
    Friend WithEvents btnLeftUp As System.Windows.Forms.PictureBox
    Friend WithEvents btnFocusFar As System.Windows.Forms.PictureBox
    Friend WithEvents btnUp As System.Windows.Forms.PictureBox
    Friend WithEvents btnFocusNear As System.Windows.Forms.PictureBox
    Friend WithEvents btnUpRight As System.Windows.Forms.PictureBox
    Friend WithEvents btnZoomOut As System.Windows.Forms.PictureBox
    Friend WithEvents btnLeft As System.Windows.Forms.PictureBox
    Friend WithEvents btnStop As System.Windows.Forms.PictureBox
    Friend WithEvents btnRight As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnLeftDown As System.Windows.Forms.PictureBox
    Friend WithEvents btnDownRight As System.Windows.Forms.PictureBox
    Friend WithEvents btnDown As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lstViews As System.Windows.Forms.ListBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnRemove As System.Windows.Forms.Button
End Class
