<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PlayerControls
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PlayerControls))
        Me.pnlTitle = New System.Windows.Forms.Panel()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.picMaxMin = New System.Windows.Forms.PictureBox()
        Me.picStop = New System.Windows.Forms.PictureBox()
        Me.picgo = New System.Windows.Forms.PictureBox()
        Me.picFastForward = New System.Windows.Forms.PictureBox()
        Me.picReverse = New System.Windows.Forms.PictureBox()
        Me.picPreviouseFrame = New System.Windows.Forms.PictureBox()
        Me.picNextFrame = New System.Windows.Forms.PictureBox()
        Me.picZoom = New System.Windows.Forms.PictureBox()
        Me.picStopArrow = New System.Windows.Forms.PictureBox()
        Me.picStartArrow = New System.Windows.Forms.PictureBox()
        Me.lblReverseSpeed = New System.Windows.Forms.Label()
        Me.lblForwardSpeed = New System.Windows.Forms.Label()
        Me.lblCurrentTime = New System.Windows.Forms.Label()
        Me.tbSeek = New iPlayerLocalControl.MediaClipTrackBar()
        Me.pnlTitle.SuspendLayout()
        CType(Me.picMaxMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picStop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picgo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFastForward, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picReverse, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPreviouseFrame, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNextFrame, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picZoom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picStopArrow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picStartArrow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbSeek, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlTitle
        '
        Me.pnlTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlTitle.Controls.Add(Me.lblTitle)
        Me.pnlTitle.Controls.Add(Me.picMaxMin)
        resources.ApplyResources(Me.pnlTitle, "pnlTitle")
        Me.pnlTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.pnlTitle.Name = "pnlTitle"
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
        Me.picMaxMin.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.picMaxMin.Name = "picMaxMin"
        Me.picMaxMin.TabStop = False
        '
        'picStop
        '
        Me.picStop.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.picStop, "picStop")
        Me.picStop.Name = "picStop"
        Me.picStop.TabStop = False
        '
        'picgo
        '
        Me.picgo.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.picgo, "picgo")
        Me.picgo.Name = "picgo"
        Me.picgo.TabStop = False
        Me.picgo.Tag = "1"
        '
        'picFastForward
        '
        Me.picFastForward.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.picFastForward, "picFastForward")
        Me.picFastForward.Name = "picFastForward"
        Me.picFastForward.TabStop = False
        Me.picFastForward.Tag = "5"
        '
        'picReverse
        '
        Me.picReverse.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.picReverse, "picReverse")
        Me.picReverse.Name = "picReverse"
        Me.picReverse.TabStop = False
        Me.picReverse.Tag = "2"
        '
        'picPreviouseFrame
        '
        Me.picPreviouseFrame.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.picPreviouseFrame, "picPreviouseFrame")
        Me.picPreviouseFrame.Name = "picPreviouseFrame"
        Me.picPreviouseFrame.TabStop = False
        Me.picPreviouseFrame.Tag = "3"
        '
        'picNextFrame
        '
        Me.picNextFrame.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.picNextFrame, "picNextFrame")
        Me.picNextFrame.Name = "picNextFrame"
        Me.picNextFrame.TabStop = False
        Me.picNextFrame.Tag = "4"
        '
        'picZoom
        '
        resources.ApplyResources(Me.picZoom, "picZoom")
        Me.picZoom.Name = "picZoom"
        Me.picZoom.TabStop = False
        '
        'picStopArrow
        '
        Me.picStopArrow.BackColor = System.Drawing.Color.Gainsboro
        resources.ApplyResources(Me.picStopArrow, "picStopArrow")
        Me.picStopArrow.Name = "picStopArrow"
        Me.picStopArrow.TabStop = False
        '
        'picStartArrow
        '
        Me.picStartArrow.BackColor = System.Drawing.Color.Gainsboro
        resources.ApplyResources(Me.picStartArrow, "picStartArrow")
        Me.picStartArrow.Name = "picStartArrow"
        Me.picStartArrow.TabStop = False
        '
        'lblReverseSpeed
        '
        resources.ApplyResources(Me.lblReverseSpeed, "lblReverseSpeed")
        Me.lblReverseSpeed.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblReverseSpeed.Name = "lblReverseSpeed"
        '
        'lblForwardSpeed
        '
        resources.ApplyResources(Me.lblForwardSpeed, "lblForwardSpeed")
        Me.lblForwardSpeed.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.lblForwardSpeed.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblForwardSpeed.Name = "lblForwardSpeed"
        '
        'lblCurrentTime
        '
        resources.ApplyResources(Me.lblCurrentTime, "lblCurrentTime")
        Me.lblCurrentTime.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblCurrentTime.Name = "lblCurrentTime"
        '
        'tbSeek
        '
        Me.tbSeek.AbsStartPos = 245
        Me.tbSeek.AbsStopPos = 245
        resources.ApplyResources(Me.tbSeek, "tbSeek")
        Me.tbSeek.Cursor = System.Windows.Forms.Cursors.Default
        Me.tbSeek.Maximum = 1000
        Me.tbSeek.Name = "tbSeek"
        Me.tbSeek.NumTotalFrames = 0
        Me.tbSeek.StartFrameIndex = 0
        Me.tbSeek.StartPos = 152
        Me.tbSeek.StopFrameIndex = 0
        Me.tbSeek.StopPos = 152
        Me.tbSeek.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'PlayerControls
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.Controls.Add(Me.lblCurrentTime)
        Me.Controls.Add(Me.lblForwardSpeed)
        Me.Controls.Add(Me.lblReverseSpeed)
        Me.Controls.Add(Me.picStartArrow)
        Me.Controls.Add(Me.picStopArrow)
        Me.Controls.Add(Me.tbSeek)
        Me.Controls.Add(Me.picReverse)
        Me.Controls.Add(Me.picFastForward)
        Me.Controls.Add(Me.picPreviouseFrame)
        Me.Controls.Add(Me.picZoom)
        Me.Controls.Add(Me.picNextFrame)
        Me.Controls.Add(Me.picStop)
        Me.Controls.Add(Me.picgo)
        Me.Controls.Add(Me.pnlTitle)
        Me.Name = "PlayerControls"
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        CType(Me.picMaxMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picStop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picgo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFastForward, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picReverse, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPreviouseFrame, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNextFrame, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picZoom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picStopArrow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picStartArrow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbSeek, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlTitle As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents picMaxMin As PictureBox
    Friend WithEvents picStop As PictureBox
    Friend WithEvents picgo As PictureBox
    Friend WithEvents picFastForward As PictureBox
    Friend WithEvents picReverse As PictureBox
    Friend WithEvents picPreviouseFrame As PictureBox
    Friend WithEvents picNextFrame As PictureBox
    Friend WithEvents picZoom As PictureBox
    Friend tbSeek As iPlayerLocalControl.MediaClipTrackBar
    Friend WithEvents picStopArrow As PictureBox
    Friend WithEvents picStartArrow As PictureBox
    Friend WithEvents lblReverseSpeed As Label
    Friend WithEvents lblForwardSpeed As Label
    Friend WithEvents lblCurrentTime As Label
End Class
