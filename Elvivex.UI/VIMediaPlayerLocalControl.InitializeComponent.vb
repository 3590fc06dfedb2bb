Partial Public Class VIMediaPlayerLocalControl
    Inherits System.Windows.Forms.UserControl

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VIMediaPlayerLocalControl))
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
        Me.ThumbNailNextpbox = New System.Windows.Forms.PictureBox()
        Me.mnuSearchZoom = New System.Windows.Forms.MenuItem()
        Me.ThumbNailTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ThumbNailPrevpbox = New System.Windows.Forms.PictureBox()
        Me.mnuSearchPrevious = New System.Windows.Forms.MenuItem()
        Me.cmnuGeneric = New System.Windows.Forms.ContextMenu()
        Me.mnuZoom = New System.Windows.Forms.MenuItem()
        Me.mnuAbout = New System.Windows.Forms.MenuItem()
        Me.mnuHelp = New System.Windows.Forms.MenuItem()
        Me.mnuSearchNext = New System.Windows.Forms.MenuItem()
        Me.cmenuObjectSearch = New System.Windows.Forms.ContextMenu()
        Me.picStopArrow = New System.Windows.Forms.PictureBox()
        Me.picStartArrow = New System.Windows.Forms.PictureBox()
        Me.lblForwardSpeed = New System.Windows.Forms.Label()
        Me.lblEndTime = New System.Windows.Forms.Label()
        Me.lblStartTime = New System.Windows.Forms.Label()
        Me.TimerPlayProgress = New System.Windows.Forms.Timer(Me.components)
        Me.TimerRefreshImage = New System.Windows.Forms.Timer(Me.components)
        Me.controlPanel = New System.Windows.Forms.Panel()
        Me.PANEL_Fill = New System.Windows.Forms.Panel()
        Me.BTN_Zoom = New SkinButton(Me.components)
        Me.BTN_NextFile = New SkinButton(Me.components)
        Me.BTN_PrevFile = New SkinButton(Me.components)
        Me.BTN_Clip = New SkinButton(Me.components)
        Me.BTN_Stop = New SkinButton(Me.components)
        Me.BTN_Play = New SkinButton(Me.components)
        Me.BTN_Pause = New SkinButton(Me.components)
        Me.BTN_FF = New SkinButton(Me.components)
        Me.BTN_FB = New SkinButton(Me.components)
        Me.BTN_STF = New SkinButton(Me.components)
        Me.BTN_STB = New SkinButton(Me.components)
        Me.Sound_Track = New Elvivex.UI.MSTrackBar()
        Me.BTN_Mute_On = New SkinButton(Me.components)
        Me.BTN_Mute_Off = New SkinButton(Me.components)
        Me.lblReverseSpeed = New System.Windows.Forms.Label()
        Me.PANEL_Right = New System.Windows.Forms.Panel()
        Me.PANEl_Left = New System.Windows.Forms.Panel()
        Me.lblCurrentTime = New System.Windows.Forms.Label()
        Me.MediaTrackBar = New Elvivex.UI.MSTrackBar()
        Me.ThumbNailPanel = New System.Windows.Forms.Panel()
        Me.PanelTopStrip = New System.Windows.Forms.Panel()
        Me.PlayPanel = New System.Windows.Forms.Panel()
        Me.mnuMain = New System.Windows.Forms.MainMenu(Me.components)
        Me.pnlBorderr = New System.Windows.Forms.Panel()
        CType(Me.ThumbNailNextpbox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ThumbNailPrevpbox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picStopArrow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picStartArrow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.controlPanel.SuspendLayout()
        Me.PANEL_Fill.SuspendLayout()
        Me.ThumbNailPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuItemVideoSizeDoubleSize
        '
        Me.MenuItemVideoSizeDoubleSize.Index = 1
        Me.MenuItemVideoSizeDoubleSize.Text = "200%"
        '
        'MenuItemFullScreen
        '
        Me.MenuItemFullScreen.Index = 2
        Me.MenuItemFullScreen.Text = "Full Screen"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 0
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemVideoSizeNormalSize, Me.MenuItemVideoSizeDoubleSize, Me.MenuItemFullScreen})
        Me.MenuItem2.Text = "Video Size"
        '
        'MenuItemVideoSizeNormalSize
        '
        Me.MenuItemVideoSizeNormalSize.Index = 0
        Me.MenuItemVideoSizeNormalSize.Text = "100%"
        '
        'mnuThumbnail
        '
        Me.mnuThumbnail.Index = 1
        Me.mnuThumbnail.Text = "Thumbnail View"
        '
        'mnuSaveImage
        '
        Me.mnuSaveImage.Index = 0
        Me.mnuSaveImage.Text = "&Save Image"
        '
        'mnuZoomTool
        '
        Me.mnuZoomTool.Index = 1
        Me.mnuZoomTool.Text = "Zoom Tool"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 2
        Me.MenuItem3.Text = "-"
        '
        'mnuTools
        '
        Me.mnuTools.Index = 2
        Me.mnuTools.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSaveImage, Me.mnuZoomTool, Me.mnuOverlay})
        Me.mnuTools.Text = "&Tools"
        '
        'mnuOverlay
        '
        Me.mnuOverlay.Enabled = False
        Me.mnuOverlay.Index = 2
        Me.mnuOverlay.Text = "Overlay"
        Me.mnuOverlay.Visible = False
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 1
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem2, Me.mnuThumbnail, Me.MenuItem3})
        Me.MenuItem1.Text = "View"
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSeperator1, Me.mnuExit})
        Me.mnuFile.Text = "&File"
        '
        'mnuSeperator1
        '
        Me.mnuSeperator1.Index = 0
        Me.mnuSeperator1.Text = "-"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 1
        Me.mnuExit.Text = "E&xit"
        '
        'ThumbNailNextpbox
        '
        Me.ThumbNailNextpbox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ThumbNailNextpbox.BackColor = System.Drawing.Color.Black
        Me.ThumbNailNextpbox.BackgroundImage = CType(resources.GetObject("ThumbNailNextpbox.BackgroundImage"), System.Drawing.Image)
        Me.ThumbNailNextpbox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ThumbNailNextpbox.Location = New System.Drawing.Point(470, 0)
        Me.ThumbNailNextpbox.Name = "ThumbNailNextpbox"
        Me.ThumbNailNextpbox.Size = New System.Drawing.Size(33, 75)
        Me.ThumbNailNextpbox.TabIndex = 2
        Me.ThumbNailNextpbox.TabStop = False
        '
        'mnuSearchZoom
        '
        Me.mnuSearchZoom.Index = 2
        Me.mnuSearchZoom.Text = "Object Zoom"
        '
        'ThumbNailTimer
        '
        Me.ThumbNailTimer.Interval = 200
        '
        'ThumbNailPrevpbox
        '
        Me.ThumbNailPrevpbox.BackColor = System.Drawing.Color.Black
        Me.ThumbNailPrevpbox.BackgroundImage = CType(resources.GetObject("ThumbNailPrevpbox.BackgroundImage"), System.Drawing.Image)
        Me.ThumbNailPrevpbox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ThumbNailPrevpbox.Location = New System.Drawing.Point(0, 0)
        Me.ThumbNailPrevpbox.Name = "ThumbNailPrevpbox"
        Me.ThumbNailPrevpbox.Size = New System.Drawing.Size(33, 75)
        Me.ThumbNailPrevpbox.TabIndex = 1
        Me.ThumbNailPrevpbox.TabStop = False
        '
        'mnuSearchPrevious
        '
        Me.mnuSearchPrevious.Index = 1
        Me.mnuSearchPrevious.Text = "Search Previous"
        '
        'cmnuGeneric
        '
        Me.cmnuGeneric.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuZoom})
        '
        'mnuZoom
        '
        Me.mnuZoom.Index = 0
        Me.mnuZoom.Text = "Image Zoom"
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 0
        Me.mnuAbout.Text = "&About"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 3
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAbout})
        Me.mnuHelp.Text = "&Help"
        '
        'mnuSearchNext
        '
        Me.mnuSearchNext.Index = 0
        Me.mnuSearchNext.Text = "Search Next"
        '
        'cmenuObjectSearch
        '
        Me.cmenuObjectSearch.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSearchNext, Me.mnuSearchPrevious, Me.mnuSearchZoom})
        '
        'picStopArrow
        '
        Me.picStopArrow.BackColor = System.Drawing.Color.Transparent
        Me.picStopArrow.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.picStopArrow.Location = New System.Drawing.Point(490, 10)
        Me.picStopArrow.Name = "picStopArrow"
        Me.picStopArrow.Size = New System.Drawing.Size(9, 10)
        Me.picStopArrow.TabIndex = 83
        Me.picStopArrow.TabStop = False
        '
        'picStartArrow
        '
        Me.picStartArrow.BackColor = System.Drawing.Color.Transparent
        Me.picStartArrow.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.picStartArrow.Location = New System.Drawing.Point(0, 10)
        Me.picStartArrow.Name = "picStartArrow"
        Me.picStartArrow.Size = New System.Drawing.Size(9, 10)
        Me.picStartArrow.TabIndex = 82
        Me.picStartArrow.TabStop = False
        '
        'lblForwardSpeed
        '
        Me.lblForwardSpeed.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblForwardSpeed.AutoSize = True
        Me.lblForwardSpeed.BackColor = System.Drawing.Color.Transparent
        Me.lblForwardSpeed.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblForwardSpeed.ForeColor = System.Drawing.Color.White
        Me.lblForwardSpeed.Location = New System.Drawing.Point(309, 7)
        Me.lblForwardSpeed.Name = "lblForwardSpeed"
        Me.lblForwardSpeed.Size = New System.Drawing.Size(18, 13)
        Me.lblForwardSpeed.TabIndex = 80
        Me.lblForwardSpeed.Tag = "False"
        Me.lblForwardSpeed.Text = "x2"
        Me.lblForwardSpeed.Visible = False
        '
        'lblEndTime
        '
        Me.lblEndTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblEndTime.AutoSize = True
        Me.lblEndTime.BackColor = System.Drawing.Color.FromArgb(CType(CType(27, Byte), Integer), CType(CType(29, Byte), Integer), CType(CType(41, Byte), Integer))
        Me.lblEndTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEndTime.ForeColor = System.Drawing.Color.White
        Me.lblEndTime.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.lblEndTime.Location = New System.Drawing.Point(370, 51)
        Me.lblEndTime.Margin = New System.Windows.Forms.Padding(0)
        Me.lblEndTime.Name = "lblEndTime"
        Me.lblEndTime.Size = New System.Drawing.Size(10, 13)
        Me.lblEndTime.TabIndex = 78
        Me.lblEndTime.Text = "I"
        Me.lblEndTime.Visible = False
        '
        'lblStartTime
        '
        Me.lblStartTime.AutoSize = True
        Me.lblStartTime.BackColor = System.Drawing.Color.FromArgb(CType(CType(27, Byte), Integer), CType(CType(29, Byte), Integer), CType(CType(41, Byte), Integer))
        Me.lblStartTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStartTime.ForeColor = System.Drawing.Color.White
        Me.lblStartTime.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblStartTime.Location = New System.Drawing.Point(1, 51)
        Me.lblStartTime.Name = "lblStartTime"
        Me.lblStartTime.Size = New System.Drawing.Size(10, 13)
        Me.lblStartTime.TabIndex = 77
        Me.lblStartTime.Text = "I"
        Me.lblStartTime.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblStartTime.Visible = False
        '
        'controlPanel
        '
        Me.controlPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.controlPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.controlPanel.Controls.Add(Me.PANEL_Fill)
        Me.controlPanel.Controls.Add(Me.PANEL_Right)
        Me.controlPanel.Controls.Add(Me.PANEl_Left)
        Me.controlPanel.Controls.Add(Me.lblCurrentTime)
        Me.controlPanel.Controls.Add(Me.lblEndTime)
        Me.controlPanel.Controls.Add(Me.lblStartTime)
        Me.controlPanel.Controls.Add(Me.MediaTrackBar)
        Me.controlPanel.Controls.Add(Me.picStartArrow)
        Me.controlPanel.Controls.Add(Me.picStopArrow)
        Me.controlPanel.Location = New System.Drawing.Point(0, 343)
        Me.controlPanel.MinimumSize = New System.Drawing.Size(420, 70)
        Me.controlPanel.Name = "controlPanel"
        Me.controlPanel.Size = New System.Drawing.Size(504, 70)
        Me.controlPanel.TabIndex = 86
        '
        'PANEL_Fill
        '
        Me.PANEL_Fill.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PANEL_Fill.BackColor = System.Drawing.Color.FromArgb(CType(CType(27, Byte), Integer), CType(CType(29, Byte), Integer), CType(CType(41, Byte), Integer))
        Me.PANEL_Fill.BackgroundImage = CType(resources.GetObject("PANEL_Fill.BackgroundImage"), System.Drawing.Image)
        Me.PANEL_Fill.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PANEL_Fill.Controls.Add(Me.BTN_Zoom)
        Me.PANEL_Fill.Controls.Add(Me.BTN_NextFile)
        Me.PANEL_Fill.Controls.Add(Me.BTN_PrevFile)
        Me.PANEL_Fill.Controls.Add(Me.BTN_Clip)
        Me.PANEL_Fill.Controls.Add(Me.BTN_Stop)
        Me.PANEL_Fill.Controls.Add(Me.BTN_Play)
        Me.PANEL_Fill.Controls.Add(Me.BTN_Pause)
        Me.PANEL_Fill.Controls.Add(Me.BTN_FF)
        Me.PANEL_Fill.Controls.Add(Me.BTN_FB)
        Me.PANEL_Fill.Controls.Add(Me.BTN_STF)
        Me.PANEL_Fill.Controls.Add(Me.BTN_STB)
        Me.PANEL_Fill.Controls.Add(Me.Sound_Track)
        Me.PANEL_Fill.Controls.Add(Me.BTN_Mute_On)
        Me.PANEL_Fill.Controls.Add(Me.BTN_Mute_Off)
        Me.PANEL_Fill.Controls.Add(Me.lblReverseSpeed)
        Me.PANEL_Fill.Controls.Add(Me.lblForwardSpeed)
        Me.PANEL_Fill.Location = New System.Drawing.Point(25, 0)
        Me.PANEL_Fill.Margin = New System.Windows.Forms.Padding(0)
        Me.PANEL_Fill.Name = "PANEL_Fill"
        Me.PANEL_Fill.Size = New System.Drawing.Size(479, 69)
        Me.PANEL_Fill.TabIndex = 91
        '
        'BTN_Zoom
        '
        Me.BTN_Zoom.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BTN_Zoom.BackColor = System.Drawing.Color.FromArgb(CType(CType(27, Byte), Integer), CType(CType(29, Byte), Integer), CType(CType(41, Byte), Integer))
        Me.BTN_Zoom.BackgroundImage = CType(resources.GetObject("BTN_Zoom.BackgroundImage"), System.Drawing.Image)
        Me.BTN_Zoom.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.BTN_Zoom.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BTN_Zoom.FlatAppearance.BorderSize = 0
        Me.BTN_Zoom.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.BTN_Zoom.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.BTN_Zoom.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BTN_Zoom.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_Zoom.ForeColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.BTN_Zoom.Location = New System.Drawing.Point(66, 23)
        Me.BTN_Zoom.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_Zoom.Name = "BTN_Zoom"
        Me.BTN_Zoom.nSplit = 5
        Me.BTN_Zoom.Resource = "BTN_Zoom"
        Me.BTN_Zoom.Size = New System.Drawing.Size(25, 25)
        Me.BTN_Zoom.TabIndex = 90
        Me.BTN_Zoom.TabStop = False
        Me.BTN_Zoom.UseVisualStyleBackColor = False
        '
        'BTN_NextFile
        '
        Me.BTN_NextFile.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BTN_NextFile.BackColor = System.Drawing.Color.FromArgb(CType(CType(27, Byte), Integer), CType(CType(29, Byte), Integer), CType(CType(41, Byte), Integer))
        Me.BTN_NextFile.BackgroundImage = CType(resources.GetObject("BTN_NextFile.BackgroundImage"), System.Drawing.Image)
        Me.BTN_NextFile.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BTN_NextFile.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BTN_NextFile.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BTN_NextFile.FlatAppearance.BorderSize = 0
        Me.BTN_NextFile.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.BTN_NextFile.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.BTN_NextFile.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BTN_NextFile.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_NextFile.ForeColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.BTN_NextFile.Location = New System.Drawing.Point(330, 23)
        Me.BTN_NextFile.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_NextFile.Name = "BTN_NextFile"
        Me.BTN_NextFile.nSplit = 5
        Me.BTN_NextFile.Resource = "BTN_NextFile"
        Me.BTN_NextFile.Size = New System.Drawing.Size(24, 24)
        Me.BTN_NextFile.TabIndex = 89
        Me.BTN_NextFile.TabStop = False
        Me.BTN_NextFile.UseVisualStyleBackColor = False
        '
        'BTN_PrevFile
        '
        Me.BTN_PrevFile.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BTN_PrevFile.BackColor = System.Drawing.Color.FromArgb(CType(CType(27, Byte), Integer), CType(CType(29, Byte), Integer), CType(CType(41, Byte), Integer))
        Me.BTN_PrevFile.BackgroundImage = CType(resources.GetObject("BTN_PrevFile.BackgroundImage"), System.Drawing.Image)
        Me.BTN_PrevFile.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BTN_PrevFile.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BTN_PrevFile.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BTN_PrevFile.FlatAppearance.BorderSize = 0
        Me.BTN_PrevFile.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.BTN_PrevFile.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.BTN_PrevFile.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BTN_PrevFile.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_PrevFile.ForeColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.BTN_PrevFile.Location = New System.Drawing.Point(110, 23)
        Me.BTN_PrevFile.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_PrevFile.Name = "BTN_PrevFile"
        Me.BTN_PrevFile.nSplit = 5
        Me.BTN_PrevFile.Resource = "BTN_PrevFile"
        Me.BTN_PrevFile.Size = New System.Drawing.Size(24, 24)
        Me.BTN_PrevFile.TabIndex = 88
        Me.BTN_PrevFile.TabStop = False
        Me.BTN_PrevFile.UseVisualStyleBackColor = False
        '
        'BTN_Clip
        '
        Me.BTN_Clip.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BTN_Clip.BackColor = System.Drawing.Color.FromArgb(CType(CType(27, Byte), Integer), CType(CType(29, Byte), Integer), CType(CType(41, Byte), Integer))
        Me.BTN_Clip.BackgroundImage = CType(resources.GetObject("BTN_Clip.BackgroundImage"), System.Drawing.Image)
        Me.BTN_Clip.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.BTN_Clip.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BTN_Clip.FlatAppearance.BorderSize = 0
        Me.BTN_Clip.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.BTN_Clip.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.BTN_Clip.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BTN_Clip.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_Clip.ForeColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.BTN_Clip.Location = New System.Drawing.Point(40, 23)
        Me.BTN_Clip.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_Clip.Name = "BTN_Clip"
        Me.BTN_Clip.nSplit = 5
        Me.BTN_Clip.Resource = "BTN_Clip"
        Me.BTN_Clip.Size = New System.Drawing.Size(25, 25)
        Me.BTN_Clip.TabIndex = 87
        Me.BTN_Clip.TabStop = False
        Me.BTN_Clip.UseVisualStyleBackColor = False
        '
        'BTN_Stop
        '
        Me.BTN_Stop.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BTN_Stop.BackColor = System.Drawing.Color.FromArgb(CType(CType(27, Byte), Integer), CType(CType(29, Byte), Integer), CType(CType(41, Byte), Integer))
        Me.BTN_Stop.BackgroundImage = CType(resources.GetObject("BTN_Stop.BackgroundImage"), System.Drawing.Image)
        Me.BTN_Stop.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BTN_Stop.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BTN_Stop.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BTN_Stop.FlatAppearance.BorderSize = 0
        Me.BTN_Stop.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.BTN_Stop.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.BTN_Stop.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BTN_Stop.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_Stop.ForeColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.BTN_Stop.Location = New System.Drawing.Point(195, 23)
        Me.BTN_Stop.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_Stop.Name = "BTN_Stop"
        Me.BTN_Stop.nSplit = 5
        Me.BTN_Stop.Resource = "BTN_Stop"
        Me.BTN_Stop.Size = New System.Drawing.Size(24, 24)
        Me.BTN_Stop.TabIndex = 60
        Me.BTN_Stop.TabStop = False
        Me.BTN_Stop.UseVisualStyleBackColor = False
        '
        'BTN_Play
        '
        Me.BTN_Play.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BTN_Play.BackColor = System.Drawing.Color.FromArgb(CType(CType(27, Byte), Integer), CType(CType(29, Byte), Integer), CType(CType(41, Byte), Integer))
        Me.BTN_Play.BackgroundImage = CType(resources.GetObject("BTN_Play.BackgroundImage"), System.Drawing.Image)
        Me.BTN_Play.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BTN_Play.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BTN_Play.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BTN_Play.FlatAppearance.BorderSize = 0
        Me.BTN_Play.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.BTN_Play.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.BTN_Play.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BTN_Play.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_Play.ForeColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.BTN_Play.Location = New System.Drawing.Point(220, 11)
        Me.BTN_Play.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_Play.Name = "BTN_Play"
        Me.BTN_Play.nSplit = 5
        Me.BTN_Play.Resource = "BTN_Play"
        Me.BTN_Play.Size = New System.Drawing.Size(48, 50)
        Me.BTN_Play.TabIndex = 57
        Me.BTN_Play.TabStop = False
        Me.BTN_Play.Tag = "1"
        Me.BTN_Play.UseVisualStyleBackColor = False
        '
        'BTN_Pause
        '
        Me.BTN_Pause.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BTN_Pause.BackColor = System.Drawing.Color.FromArgb(CType(CType(27, Byte), Integer), CType(CType(29, Byte), Integer), CType(CType(41, Byte), Integer))
        Me.BTN_Pause.BackgroundImage = CType(resources.GetObject("BTN_Pause.BackgroundImage"), System.Drawing.Image)
        Me.BTN_Pause.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BTN_Pause.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BTN_Pause.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BTN_Pause.FlatAppearance.BorderSize = 0
        Me.BTN_Pause.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.BTN_Pause.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.BTN_Pause.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BTN_Pause.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_Pause.ForeColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.BTN_Pause.Location = New System.Drawing.Point(220, 11)
        Me.BTN_Pause.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_Pause.Name = "BTN_Pause"
        Me.BTN_Pause.nSplit = 5
        Me.BTN_Pause.Resource = "BTN_Pause"
        Me.BTN_Pause.Size = New System.Drawing.Size(48, 50)
        Me.BTN_Pause.TabIndex = 57
        Me.BTN_Pause.TabStop = False
        Me.BTN_Pause.Tag = "1"
        Me.BTN_Pause.UseVisualStyleBackColor = False
        '
        'BTN_FF
        '
        Me.BTN_FF.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BTN_FF.BackColor = System.Drawing.Color.FromArgb(CType(CType(27, Byte), Integer), CType(CType(29, Byte), Integer), CType(CType(41, Byte), Integer))
        Me.BTN_FF.BackgroundImage = CType(resources.GetObject("BTN_FF.BackgroundImage"), System.Drawing.Image)
        Me.BTN_FF.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BTN_FF.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BTN_FF.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BTN_FF.FlatAppearance.BorderSize = 0
        Me.BTN_FF.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.BTN_FF.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.BTN_FF.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BTN_FF.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_FF.ForeColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.BTN_FF.Location = New System.Drawing.Point(305, 23)
        Me.BTN_FF.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_FF.Name = "BTN_FF"
        Me.BTN_FF.nSplit = 5
        Me.BTN_FF.Resource = "BTN_FF"
        Me.BTN_FF.Size = New System.Drawing.Size(24, 24)
        Me.BTN_FF.TabIndex = 68
        Me.BTN_FF.TabStop = False
        Me.BTN_FF.UseVisualStyleBackColor = False
        '
        'BTN_FB
        '
        Me.BTN_FB.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BTN_FB.BackColor = System.Drawing.Color.FromArgb(CType(CType(27, Byte), Integer), CType(CType(29, Byte), Integer), CType(CType(41, Byte), Integer))
        Me.BTN_FB.BackgroundImage = CType(resources.GetObject("BTN_FB.BackgroundImage"), System.Drawing.Image)
        Me.BTN_FB.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BTN_FB.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BTN_FB.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BTN_FB.FlatAppearance.BorderSize = 0
        Me.BTN_FB.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.BTN_FB.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.BTN_FB.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BTN_FB.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_FB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.BTN_FB.Location = New System.Drawing.Point(135, 23)
        Me.BTN_FB.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_FB.Name = "BTN_FB"
        Me.BTN_FB.nSplit = 5
        Me.BTN_FB.Resource = "BTN_FB"
        Me.BTN_FB.Size = New System.Drawing.Size(24, 24)
        Me.BTN_FB.TabIndex = 68
        Me.BTN_FB.TabStop = False
        Me.BTN_FB.UseVisualStyleBackColor = False
        '
        'BTN_STF
        '
        Me.BTN_STF.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BTN_STF.BackColor = System.Drawing.Color.FromArgb(CType(CType(27, Byte), Integer), CType(CType(29, Byte), Integer), CType(CType(41, Byte), Integer))
        Me.BTN_STF.BackgroundImage = CType(resources.GetObject("BTN_STF.BackgroundImage"), System.Drawing.Image)
        Me.BTN_STF.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BTN_STF.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BTN_STF.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BTN_STF.FlatAppearance.BorderSize = 0
        Me.BTN_STF.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.BTN_STF.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.BTN_STF.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BTN_STF.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_STF.ForeColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.BTN_STF.Location = New System.Drawing.Point(280, 23)
        Me.BTN_STF.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_STF.Name = "BTN_STF"
        Me.BTN_STF.nSplit = 5
        Me.BTN_STF.Resource = "BTN_STF"
        Me.BTN_STF.Size = New System.Drawing.Size(24, 24)
        Me.BTN_STF.TabIndex = 68
        Me.BTN_STF.TabStop = False
        Me.BTN_STF.UseVisualStyleBackColor = False
        '
        'BTN_STB
        '
        Me.BTN_STB.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BTN_STB.BackColor = System.Drawing.Color.FromArgb(CType(CType(27, Byte), Integer), CType(CType(29, Byte), Integer), CType(CType(41, Byte), Integer))
        Me.BTN_STB.BackgroundImage = CType(resources.GetObject("BTN_STB.BackgroundImage"), System.Drawing.Image)
        Me.BTN_STB.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BTN_STB.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BTN_STB.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BTN_STB.FlatAppearance.BorderSize = 0
        Me.BTN_STB.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.BTN_STB.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.BTN_STB.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BTN_STB.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_STB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.BTN_STB.Location = New System.Drawing.Point(160, 23)
        Me.BTN_STB.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_STB.Name = "BTN_STB"
        Me.BTN_STB.nSplit = 5
        Me.BTN_STB.Resource = "BTN_STB"
        Me.BTN_STB.Size = New System.Drawing.Size(24, 24)
        Me.BTN_STB.TabIndex = 68
        Me.BTN_STB.TabStop = False
        Me.BTN_STB.UseVisualStyleBackColor = False
        '
        'Sound_Track
        '
        Me.Sound_Track.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Sound_Track.BackColor = System.Drawing.Color.FromArgb(CType(CType(27, Byte), Integer), CType(CType(29, Byte), Integer), CType(CType(41, Byte), Integer))
        Me.Sound_Track.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Sound_Track.Location = New System.Drawing.Point(405, 29)
        Me.Sound_Track.Margin = New System.Windows.Forms.Padding(0)
        Me.Sound_Track.Maximum = CType(100, Long)
        Me.Sound_Track.Minimum = CType(0, Long)
        Me.Sound_Track.MinimumSize = New System.Drawing.Size(14, 9)
        Me.Sound_Track.Name = "Sound_Track"
        Me.Sound_Track.Size = New System.Drawing.Size(60, 10)
        Me.Sound_Track.StartPos = CType(0, Long)
        Me.Sound_Track.StopPos = CType(100, Long)
        Me.Sound_Track.TabIndex = 0
        Me.Sound_Track.Value = CType(30, Long)
        '
        'BTN_Mute_On
        '
        Me.BTN_Mute_On.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BTN_Mute_On.BackColor = System.Drawing.Color.FromArgb(CType(CType(27, Byte), Integer), CType(CType(29, Byte), Integer), CType(CType(41, Byte), Integer))
        Me.BTN_Mute_On.BackgroundImage = CType(resources.GetObject("BTN_Mute_On.BackgroundImage"), System.Drawing.Image)
        Me.BTN_Mute_On.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.BTN_Mute_On.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BTN_Mute_On.FlatAppearance.BorderSize = 0
        Me.BTN_Mute_On.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.BTN_Mute_On.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.BTN_Mute_On.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BTN_Mute_On.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_Mute_On.ForeColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.BTN_Mute_On.Location = New System.Drawing.Point(380, 23)
        Me.BTN_Mute_On.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_Mute_On.Name = "BTN_Mute_On"
        Me.BTN_Mute_On.nSplit = 5
        Me.BTN_Mute_On.Resource = "BTN_Mute_On"
        Me.BTN_Mute_On.Size = New System.Drawing.Size(25, 25)
        Me.BTN_Mute_On.TabIndex = 0
        Me.BTN_Mute_On.UseVisualStyleBackColor = True
        '
        'BTN_Mute_Off
        '
        Me.BTN_Mute_Off.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BTN_Mute_Off.BackColor = System.Drawing.Color.FromArgb(CType(CType(27, Byte), Integer), CType(CType(29, Byte), Integer), CType(CType(41, Byte), Integer))
        Me.BTN_Mute_Off.BackgroundImage = CType(resources.GetObject("BTN_Mute_Off.BackgroundImage"), System.Drawing.Image)
        Me.BTN_Mute_Off.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.BTN_Mute_Off.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BTN_Mute_Off.FlatAppearance.BorderSize = 0
        Me.BTN_Mute_Off.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.BTN_Mute_Off.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.BTN_Mute_Off.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BTN_Mute_Off.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_Mute_Off.ForeColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.BTN_Mute_Off.Location = New System.Drawing.Point(380, 23)
        Me.BTN_Mute_Off.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_Mute_Off.Name = "BTN_Mute_Off"
        Me.BTN_Mute_Off.nSplit = 5
        Me.BTN_Mute_Off.Resource = "BTN_Mute_Off"
        Me.BTN_Mute_Off.Size = New System.Drawing.Size(25, 25)
        Me.BTN_Mute_Off.TabIndex = 0
        Me.BTN_Mute_Off.UseVisualStyleBackColor = True
        '
        'lblReverseSpeed
        '
        Me.lblReverseSpeed.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblReverseSpeed.AutoSize = True
        Me.lblReverseSpeed.BackColor = System.Drawing.Color.Transparent
        Me.lblReverseSpeed.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReverseSpeed.ForeColor = System.Drawing.Color.White
        Me.lblReverseSpeed.Location = New System.Drawing.Point(139, 7)
        Me.lblReverseSpeed.Name = "lblReverseSpeed"
        Me.lblReverseSpeed.Size = New System.Drawing.Size(18, 13)
        Me.lblReverseSpeed.TabIndex = 87
        Me.lblReverseSpeed.Tag = "False"
        Me.lblReverseSpeed.Text = "x2"
        Me.lblReverseSpeed.Visible = False
        '
        'PANEL_Right
        '
        Me.PANEL_Right.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PANEL_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(27, Byte), Integer), CType(CType(29, Byte), Integer), CType(CType(41, Byte), Integer))
        Me.PANEL_Right.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PANEL_Right.Location = New System.Drawing.Point(478, 0)
        Me.PANEL_Right.Margin = New System.Windows.Forms.Padding(0)
        Me.PANEL_Right.Name = "PANEL_Right"
        Me.PANEL_Right.Size = New System.Drawing.Size(26, 69)
        Me.PANEL_Right.TabIndex = 90
        '
        'PANEl_Left
        '
        Me.PANEl_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(27, Byte), Integer), CType(CType(29, Byte), Integer), CType(CType(41, Byte), Integer))
        Me.PANEl_Left.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PANEl_Left.Location = New System.Drawing.Point(0, 0)
        Me.PANEl_Left.Margin = New System.Windows.Forms.Padding(0)
        Me.PANEl_Left.Name = "PANEl_Left"
        Me.PANEl_Left.Size = New System.Drawing.Size(26, 69)
        Me.PANEl_Left.TabIndex = 89
        '
        'lblCurrentTime
        '
        Me.lblCurrentTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblCurrentTime.AutoSize = True
        Me.lblCurrentTime.BackColor = System.Drawing.Color.FromArgb(CType(CType(27, Byte), Integer), CType(CType(29, Byte), Integer), CType(CType(41, Byte), Integer))
        Me.lblCurrentTime.Font = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrentTime.ForeColor = System.Drawing.Color.White
        Me.lblCurrentTime.Location = New System.Drawing.Point(110, 51)
        Me.lblCurrentTime.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCurrentTime.Name = "lblCurrentTime"
        Me.lblCurrentTime.Size = New System.Drawing.Size(11, 14)
        Me.lblCurrentTime.TabIndex = 86
        Me.lblCurrentTime.Text = "I"
        Me.lblCurrentTime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblCurrentTime.Visible = False
        '
        'MediaTrackBar
        '
        Me.MediaTrackBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MediaTrackBar.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.MediaTrackBar.BackColor = System.Drawing.Color.FromArgb(CType(CType(27, Byte), Integer), CType(CType(29, Byte), Integer), CType(CType(41, Byte), Integer))
        Me.MediaTrackBar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.MediaTrackBar.Location = New System.Drawing.Point(0, 0)
        Me.MediaTrackBar.Margin = New System.Windows.Forms.Padding(0)
        Me.MediaTrackBar.Maximum = CType(1000, Long)
        Me.MediaTrackBar.Minimum = CType(0, Long)
        Me.MediaTrackBar.MinimumSize = New System.Drawing.Size(14, 9)
        Me.MediaTrackBar.Name = "MediaTrackBar"
        Me.MediaTrackBar.Size = New System.Drawing.Size(502, 9)
        Me.MediaTrackBar.StartPos = CType(0, Long)
        Me.MediaTrackBar.StopPos = CType(0, Long)
        Me.MediaTrackBar.TabIndex = 0
        Me.MediaTrackBar.Value = CType(0, Long)
        '
        'ThumbNailPanel
        '
        Me.ThumbNailPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ThumbNailPanel.BackColor = System.Drawing.Color.Black
        Me.ThumbNailPanel.Controls.Add(Me.ThumbNailPrevpbox)
        Me.ThumbNailPanel.Controls.Add(Me.ThumbNailNextpbox)
        Me.ThumbNailPanel.Location = New System.Drawing.Point(0, 267)
        Me.ThumbNailPanel.Name = "ThumbNailPanel"
        Me.ThumbNailPanel.Size = New System.Drawing.Size(501, 75)
        Me.ThumbNailPanel.TabIndex = 85
        Me.ThumbNailPanel.Visible = False
        '
        'PanelTopStrip
        '
        Me.PanelTopStrip.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelTopStrip.BackColor = System.Drawing.SystemColors.ControlText
        Me.PanelTopStrip.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PanelTopStrip.Location = New System.Drawing.Point(0, 0)
        Me.PanelTopStrip.Margin = New System.Windows.Forms.Padding(0)
        Me.PanelTopStrip.Name = "PanelTopStrip"
        Me.PanelTopStrip.Size = New System.Drawing.Size(544, 16)
        Me.PanelTopStrip.TabIndex = 0
        '
        'PlayPanel
        '
        Me.PlayPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PlayPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PlayPanel.BackColor = System.Drawing.SystemColors.ControlText
        Me.PlayPanel.Location = New System.Drawing.Point(0, 16)
        Me.PlayPanel.MinimumSize = New System.Drawing.Size(80, 60)
        Me.PlayPanel.Name = "PlayPanel"
        Me.PlayPanel.Size = New System.Drawing.Size(501, 324)
        Me.PlayPanel.TabIndex = 82
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.MenuItem1, Me.mnuTools, Me.mnuHelp})
        '
        'pnlBorderr
        '
        Me.pnlBorderr.BackColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(181, Byte), Integer))
        Me.pnlBorderr.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlBorderr.Location = New System.Drawing.Point(503, 0)
        Me.pnlBorderr.Name = "pnlBorderr"
        Me.pnlBorderr.Size = New System.Drawing.Size(1, 413)
        Me.pnlBorderr.TabIndex = 88
        '
        'VIMediaPlayerLocalControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlBorderr)
        Me.Controls.Add(Me.controlPanel)
        Me.Controls.Add(Me.ThumbNailPanel)
        Me.Controls.Add(Me.PlayPanel)
        Me.Controls.Add(Me.PanelTopStrip)
        Me.MinimumSize = New System.Drawing.Size(420, 300)
        Me.Name = "VIMediaPlayerLocalControl"
        Me.Size = New System.Drawing.Size(504, 413)
        CType(Me.ThumbNailNextpbox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ThumbNailPrevpbox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picStopArrow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picStartArrow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.controlPanel.ResumeLayout(False)
        Me.controlPanel.PerformLayout()
        Me.PANEL_Fill.ResumeLayout(False)
        Me.PANEL_Fill.PerformLayout()
        Me.ThumbNailPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
