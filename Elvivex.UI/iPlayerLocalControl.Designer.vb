Partial Class iPlayerLocalControl
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(iPlayerLocalControl))
        Me.MenuItemVideoSizeDoubleSize = New System.Windows.Forms.MenuItem()
        Me.MenuItemFullScreen = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.MenuItemVideoSizeNormalSize = New System.Windows.Forms.MenuItem()
        Me.mnuThumbnail = New System.Windows.Forms.MenuItem()
        Me.mnuSaveImage = New System.Windows.Forms.MenuItem()
        Me.mnuZoomTool = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.mnuTools = New System.Windows.Forms.MenuItem()
        Me.mnuOverlay = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.mnuFile = New System.Windows.Forms.MenuItem()
        Me.mnuSeperator1 = New System.Windows.Forms.MenuItem()
        Me.mnuExit = New System.Windows.Forms.MenuItem()
        Me.ThumbNailNextBtn = New System.Windows.Forms.Button()
        Me.mnuSearchZoom = New System.Windows.Forms.MenuItem()
        Me.ThumbNailTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ThumbNailPrevBtn = New System.Windows.Forms.Button()
        Me.mnuSearchPrevious = New System.Windows.Forms.MenuItem()
        Me.cmnuGeneric = New System.Windows.Forms.ContextMenu()
        Me.mnuZoom = New System.Windows.Forms.MenuItem()
        Me.mnuAbout = New System.Windows.Forms.MenuItem()
        Me.mnuHelp = New System.Windows.Forms.MenuItem()
        Me.mnuSearchNext = New System.Windows.Forms.MenuItem()
        Me.cmenuObjectSearch = New System.Windows.Forms.ContextMenu()
        Me.picStopArrow = New System.Windows.Forms.PictureBox()
        Me.picStartArrow = New System.Windows.Forms.PictureBox()
        Me.picCD = New System.Windows.Forms.PictureBox()
        Me.lblForwardSpeed = New System.Windows.Forms.Label()
        Me.picFastForward = New System.Windows.Forms.PictureBox()
        Me.lblEndTime = New System.Windows.Forms.Label()
        Me.lblStartTime = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PicReverse = New System.Windows.Forms.PictureBox()
        Me.picPreviousFrame = New System.Windows.Forms.PictureBox()
        Me.picPreviousFile = New System.Windows.Forms.PictureBox()
        Me.picNextFrame = New System.Windows.Forms.PictureBox()
        Me.picNextFile = New System.Windows.Forms.PictureBox()
        Me.TimerPlayProgress = New System.Windows.Forms.Timer(Me.components)
        Me.controlPanel = New System.Windows.Forms.Panel()
        Me.picSound = New System.Windows.Forms.PictureBox()
        Me.picZoom = New System.Windows.Forms.PictureBox()
        Me.lblReverseSpeed = New System.Windows.Forms.Label()
        Me.lblCurrentTime = New System.Windows.Forms.Label()
        Me.picStop = New System.Windows.Forms.PictureBox()
        Me.picgo = New System.Windows.Forms.PictureBox()
        Me.lblTime = New System.Windows.Forms.Label()
        Me.tbSeek = New iPlayerLocalControl.MediaClipTrackBar()
        Me.ThumbNailPanel = New System.Windows.Forms.Panel()
        Me.PlayPanelChild = New System.Windows.Forms.Panel()
        Me.PlayPanel = New System.Windows.Forms.Panel()
        Me.TimerFastForward = New System.Windows.Forms.Timer(Me.components)
        Me.mnuMain = New System.Windows.Forms.MainMenu(Me.components)
        Me.TimerFastReverse = New System.Windows.Forms.Timer(Me.components)
        CType(Me.picStopArrow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picStartArrow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFastForward, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.PicReverse, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPreviousFrame, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPreviousFile, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNextFrame, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNextFile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.controlPanel.SuspendLayout()
        CType(Me.picSound, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picZoom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picStop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picgo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbSeek, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ThumbNailPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuItemVideoSizeDoubleSize
        '
        Me.MenuItemVideoSizeDoubleSize.Index = 1
        resources.ApplyResources(Me.MenuItemVideoSizeDoubleSize, "MenuItemVideoSizeDoubleSize")
        '
        'MenuItemFullScreen
        '
        Me.MenuItemFullScreen.Index = 2
        resources.ApplyResources(Me.MenuItemFullScreen, "MenuItemFullScreen")
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 0
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemVideoSizeNormalSize, Me.MenuItemVideoSizeDoubleSize, Me.MenuItemFullScreen})
        resources.ApplyResources(Me.MenuItem2, "MenuItem2")
        '
        'MenuItemVideoSizeNormalSize
        '
        Me.MenuItemVideoSizeNormalSize.Index = 0
        resources.ApplyResources(Me.MenuItemVideoSizeNormalSize, "MenuItemVideoSizeNormalSize")
        '
        'mnuThumbnail
        '
        Me.mnuThumbnail.Index = 1
        resources.ApplyResources(Me.mnuThumbnail, "mnuThumbnail")
        '
        'mnuSaveImage
        '
        Me.mnuSaveImage.Index = 0
        resources.ApplyResources(Me.mnuSaveImage, "mnuSaveImage")
        '
        'mnuZoomTool
        '
        Me.mnuZoomTool.Index = 1
        resources.ApplyResources(Me.mnuZoomTool, "mnuZoomTool")
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 2
        resources.ApplyResources(Me.MenuItem3, "MenuItem3")
        '
        'mnuTools
        '
        Me.mnuTools.Index = 2
        Me.mnuTools.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSaveImage, Me.mnuZoomTool, Me.mnuOverlay})
        resources.ApplyResources(Me.mnuTools, "mnuTools")
        '
        'mnuOverlay
        '
        resources.ApplyResources(Me.mnuOverlay, "mnuOverlay")
        Me.mnuOverlay.Index = 2
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 1
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem2, Me.mnuThumbnail, Me.MenuItem3})
        resources.ApplyResources(Me.MenuItem1, "MenuItem1")
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSeperator1, Me.mnuExit})
        resources.ApplyResources(Me.mnuFile, "mnuFile")
        '
        'mnuSeperator1
        '
        Me.mnuSeperator1.Index = 0
        resources.ApplyResources(Me.mnuSeperator1, "mnuSeperator1")
        '
        'mnuExit
        '
        Me.mnuExit.Index = 1
        resources.ApplyResources(Me.mnuExit, "mnuExit")
        '
        'ThumbNailNextBtn
        '
        resources.ApplyResources(Me.ThumbNailNextBtn, "ThumbNailNextBtn")
        Me.ThumbNailNextBtn.BackColor = System.Drawing.Color.Transparent
        Me.ThumbNailNextBtn.Name = "ThumbNailNextBtn"
        Me.ThumbNailNextBtn.UseVisualStyleBackColor = False
        '
        'mnuSearchZoom
        '
        Me.mnuSearchZoom.Index = 2
        resources.ApplyResources(Me.mnuSearchZoom, "mnuSearchZoom")
        '
        'ThumbNailPrevBtn
        '
        Me.ThumbNailPrevBtn.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.ThumbNailPrevBtn, "ThumbNailPrevBtn")
        Me.ThumbNailPrevBtn.Name = "ThumbNailPrevBtn"
        Me.ThumbNailPrevBtn.UseVisualStyleBackColor = False
        '
        'mnuSearchPrevious
        '
        Me.mnuSearchPrevious.Index = 1
        resources.ApplyResources(Me.mnuSearchPrevious, "mnuSearchPrevious")
        '
        'cmnuGeneric
        '
        Me.cmnuGeneric.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuZoom})
        '
        'mnuZoom
        '
        Me.mnuZoom.Index = 0
        resources.ApplyResources(Me.mnuZoom, "mnuZoom")
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 0
        resources.ApplyResources(Me.mnuAbout, "mnuAbout")
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 3
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAbout})
        resources.ApplyResources(Me.mnuHelp, "mnuHelp")
        '
        'mnuSearchNext
        '
        Me.mnuSearchNext.Index = 0
        resources.ApplyResources(Me.mnuSearchNext, "mnuSearchNext")
        '
        'cmenuObjectSearch
        '
        Me.cmenuObjectSearch.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSearchNext, Me.mnuSearchPrevious, Me.mnuSearchZoom})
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
        'picCD
        '
        Me.picCD.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.picCD, "picCD")
        Me.picCD.Name = "picCD"
        Me.picCD.TabStop = False
        Me.picCD.Tag = "7"
        '
        'lblForwardSpeed
        '
        resources.ApplyResources(Me.lblForwardSpeed, "lblForwardSpeed")
        Me.lblForwardSpeed.BackColor = System.Drawing.Color.FromArgb(243, 244, 246)
        Me.lblForwardSpeed.ForeColor = System.Drawing.Color.FromArgb(85, 87, 93)
        Me.lblForwardSpeed.Name = "lblForwardSpeed"
        Me.lblForwardSpeed.Tag = "False"
        '
        'picFastForward
        '
        Me.picFastForward.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.picFastForward, "picFastForward")
        Me.picFastForward.Name = "picFastForward"
        Me.picFastForward.TabStop = False
        Me.picFastForward.Tag = "5"
        '
        'lblEndTime
        '
        resources.ApplyResources(Me.lblEndTime, "lblEndTime")
        Me.lblEndTime.BackColor = System.Drawing.Color.Transparent
        Me.lblEndTime.ForeColor = System.Drawing.Color.FromArgb(85, 87, 93)
        Me.lblEndTime.Name = "lblEndTime"
        '
        'lblStartTime
        '
        resources.ApplyResources(Me.lblStartTime, "lblStartTime")
        Me.lblStartTime.BackColor = System.Drawing.Color.Transparent
        Me.lblStartTime.ForeColor = System.Drawing.Color.FromArgb(85, 87, 93)
        Me.lblStartTime.Name = "lblStartTime"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.picFastForward)
        Me.Panel1.Controls.Add(Me.PicReverse)
        Me.Panel1.Controls.Add(Me.picPreviousFrame)
        Me.Panel1.Controls.Add(Me.picPreviousFile)
        Me.Panel1.Controls.Add(Me.picNextFrame)
        Me.Panel1.Controls.Add(Me.picNextFile)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'PicReverse
        '
        Me.PicReverse.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.PicReverse, "PicReverse")
        Me.PicReverse.Name = "PicReverse"
        Me.PicReverse.TabStop = False
        Me.PicReverse.Tag = "2"
        '
        'picPreviousFrame
        '
        Me.picPreviousFrame.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.picPreviousFrame, "picPreviousFrame")
        Me.picPreviousFrame.Name = "picPreviousFrame"
        Me.picPreviousFrame.TabStop = False
        Me.picPreviousFrame.Tag = "3"
        '
        'picPreviousFile
        '
        Me.picPreviousFile.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.picPreviousFile, "picPreviousFile")
        Me.picPreviousFile.Name = "picPreviousFile"
        Me.picPreviousFile.TabStop = False
        Me.picPreviousFile.Tag = "1"
        '
        'picNextFrame
        '
        Me.picNextFrame.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.picNextFrame, "picNextFrame")
        Me.picNextFrame.Name = "picNextFrame"
        Me.picNextFrame.TabStop = False
        Me.picNextFrame.Tag = "4"
        '
        'picNextFile
        '
        Me.picNextFile.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.picNextFile, "picNextFile")
        Me.picNextFile.Name = "picNextFile"
        Me.picNextFile.TabStop = False
        Me.picNextFile.Tag = "6"
        '
        'TimerPlayProgress
        '
        Me.TimerPlayProgress.Interval = 250
        '
        'controlPanel
        '
        resources.ApplyResources(Me.controlPanel, "controlPanel")
        Me.controlPanel.BackColor = System.Drawing.Color.FromArgb(243, 244, 246)
        Me.controlPanel.Controls.Add(Me.picSound)
        Me.controlPanel.Controls.Add(Me.picZoom)
        Me.controlPanel.Controls.Add(Me.lblReverseSpeed)
        Me.controlPanel.Controls.Add(Me.lblCurrentTime)
        Me.controlPanel.Controls.Add(Me.picStopArrow)
        Me.controlPanel.Controls.Add(Me.picStartArrow)
        Me.controlPanel.Controls.Add(Me.picCD)
        Me.controlPanel.Controls.Add(Me.lblForwardSpeed)
        Me.controlPanel.Controls.Add(Me.lblEndTime)
        Me.controlPanel.Controls.Add(Me.lblStartTime)
        Me.controlPanel.Controls.Add(Me.Panel1)
        Me.controlPanel.Controls.Add(Me.picStop)
        Me.controlPanel.Controls.Add(Me.picgo)
        Me.controlPanel.Controls.Add(Me.lblTime)
        Me.controlPanel.Controls.Add(Me.tbSeek)
        Me.controlPanel.Name = "controlPanel"
        '
        'picSound
        '
        resources.ApplyResources(Me.picSound, "picSound")
        Me.picSound.Name = "picSound"
        Me.picSound.TabStop = False
        '
        'picZoom
        '
        resources.ApplyResources(Me.picZoom, "picZoom")
        Me.picZoom.Name = "picZoom"
        Me.picZoom.TabStop = False
        '
        'lblReverseSpeed
        '
        resources.ApplyResources(Me.lblReverseSpeed, "lblReverseSpeed")
        Me.lblReverseSpeed.ForeColor = System.Drawing.Color.FromArgb(85, 87, 93)
        Me.lblReverseSpeed.Name = "lblReverseSpeed"
        Me.lblReverseSpeed.Tag = "False"
        '
        'lblCurrentTime
        '
        resources.ApplyResources(Me.lblCurrentTime, "lblCurrentTime")
        Me.lblCurrentTime.ForeColor = System.Drawing.Color.FromArgb(85, 87, 93)
        Me.lblCurrentTime.Name = "lblCurrentTime"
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
        'lblTime
        '
        resources.ApplyResources(Me.lblTime, "lblTime")
        Me.lblTime.Name = "lblTime"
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
        'ThumbNailPanel
        '
        resources.ApplyResources(Me.ThumbNailPanel, "ThumbNailPanel")
        Me.ThumbNailPanel.BackColor = System.Drawing.Color.Black
        Me.ThumbNailPanel.Controls.Add(Me.ThumbNailPrevBtn)
        Me.ThumbNailPanel.Controls.Add(Me.ThumbNailNextBtn)
        Me.ThumbNailPanel.Name = "ThumbNailPanel"
        '
        'PlayPanelChild
        '
        resources.ApplyResources(Me.PlayPanelChild, "PlayPanelChild")
        Me.PlayPanelChild.BackColor = System.Drawing.Color.Black
        Me.PlayPanelChild.Name = "PlayPanelChild"
        '
        'PlayPanel
        '
        resources.ApplyResources(Me.PlayPanel, "PlayPanel")
        Me.PlayPanel.BackColor = System.Drawing.SystemColors.ControlText
        Me.PlayPanel.ContextMenu = Me.cmnuGeneric
        Me.PlayPanel.Name = "PlayPanel"
        '
        'TimerFastForward
        '
        Me.TimerFastForward.Interval = 500
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.MenuItem1, Me.mnuTools, Me.mnuHelp})
        ' A control shows no main menu: its items are offered by the play panel's context menu.
        Me.cmnuGeneric.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.MenuItem1, Me.mnuTools, Me.mnuHelp})
        '
        'TimerFastReverse
        '
        Me.TimerFastReverse.Interval = 500
        '
        'iPlayerLocalControl
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.controlPanel)
        Me.Controls.Add(Me.ThumbNailPanel)
        Me.Controls.Add(Me.PlayPanel)
        Me.Controls.Add(Me.PlayPanelChild)
        Me.Name = "iPlayerLocalControl"
        CType(Me.picStopArrow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picStartArrow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFastForward, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PicReverse, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPreviousFrame, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPreviousFile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNextFrame, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNextFile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.controlPanel.ResumeLayout(False)
        Me.controlPanel.PerformLayout()
        CType(Me.picSound, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picZoom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picStop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picgo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbSeek, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ThumbNailPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents MenuItemVideoSizeDoubleSize As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemFullScreen As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemVideoSizeNormalSize As System.Windows.Forms.MenuItem
    Friend WithEvents mnuThumbnail As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveImage As System.Windows.Forms.MenuItem
    Friend WithEvents mnuZoomTool As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOverlay As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSeperator1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents ThumbNailNextBtn As System.Windows.Forms.Button
    Friend WithEvents mnuSearchZoom As System.Windows.Forms.MenuItem
    Friend WithEvents ThumbNailTimer As System.Windows.Forms.Timer
    Friend WithEvents ThumbNailPrevBtn As System.Windows.Forms.Button
    Friend WithEvents mnuSearchPrevious As System.Windows.Forms.MenuItem
    Friend WithEvents cmnuGeneric As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuZoom As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSearchNext As System.Windows.Forms.MenuItem
    Friend WithEvents cmenuObjectSearch As System.Windows.Forms.ContextMenu
    Friend WithEvents picStopArrow As System.Windows.Forms.PictureBox

End Class
