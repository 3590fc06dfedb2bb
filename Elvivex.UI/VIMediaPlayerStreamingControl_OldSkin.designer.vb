Partial Class VIMediaPlayerStreamingControl_OldSkin
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VIMediaPlayerStreamingControl_OldSkin))
        Me.pbarBufferIndicator = New System.Windows.Forms.ProgressBar()
        Me.lblFB = New System.Windows.Forms.Label()
        Me.lblCurrentTime = New System.Windows.Forms.Label()
        Me.lblPlayback = New System.Windows.Forms.PictureBox()
        Me.picStartArrow = New System.Windows.Forms.PictureBox()
        Me.picFastForward = New System.Windows.Forms.PictureBox()
        Me.panelControlPanel = New System.Windows.Forms.Panel()
        Me.picObjectZoom = New System.Windows.Forms.PictureBox()
        Me.picSearchNext = New System.Windows.Forms.PictureBox()
        Me.picSearchOptions = New System.Windows.Forms.PictureBox()
        Me.picSearch = New System.Windows.Forms.PictureBox()
        Me.picPreviouseFrame = New System.Windows.Forms.PictureBox()
        Me.picDownload = New System.Windows.Forms.PictureBox()
        Me.PicReverse = New System.Windows.Forms.PictureBox()
        Me.picNextFrame = New System.Windows.Forms.PictureBox()
        Me.picVideoClip = New System.Windows.Forms.PictureBox()
        Me.FP_Playback = New System.Windows.Forms.Panel()
        Me.lblFileInfo = New System.Windows.Forms.Label()
        Me.controlPanel = New System.Windows.Forms.Panel()
        Me.Sound_Track = New Elvivex.UI.MSTrackBar()
        Me.BTN_Mute_On = New System.Windows.Forms.PictureBox()
        Me.BTN_Mute_Off = New System.Windows.Forms.PictureBox()
        Me.lblResult = New System.Windows.Forms.Label()
        Me.pnlBorder = New System.Windows.Forms.Panel()
        Me.lblFF = New System.Windows.Forms.Label()
        Me.picStop = New System.Windows.Forms.PictureBox()
        Me.picgo = New System.Windows.Forms.PictureBox()
        Me.picStopArrow = New System.Windows.Forms.PictureBox()
        Me.MediaTrackBar = New Elvivex.UI.VIComponent.VITrackBar()
        Me.lblBufferIndicator = New System.Windows.Forms.Label()
        Me.picMinus = New System.Windows.Forms.PictureBox()
        Me.picPlus = New System.Windows.Forms.PictureBox()
        Me.img80x60 = New System.Windows.Forms.ImageList(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.TimerRefreshTrackbar = New System.Windows.Forms.Timer(Me.components)
        Me.TimerObjectSearchModeDisplay = New System.Windows.Forms.Timer(Me.components)
        CType(Me.lblPlayback, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picStartArrow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFastForward, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelControlPanel.SuspendLayout()
        CType(Me.picObjectZoom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSearchNext, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSearchOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPreviouseFrame, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picDownload, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicReverse, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNextFrame, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picVideoClip, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FP_Playback.SuspendLayout()
        Me.controlPanel.SuspendLayout()
        CType(Me.BTN_Mute_On, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BTN_Mute_Off, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picStop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picgo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picStopArrow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picMinus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPlus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pbarBufferIndicator
        '
        resources.ApplyResources(Me.pbarBufferIndicator, "pbarBufferIndicator")
        Me.pbarBufferIndicator.Name = "pbarBufferIndicator"
        '
        'lblFB
        '
        resources.ApplyResources(Me.lblFB, "lblFB")
        Me.lblFB.Name = "lblFB"
        '
        'lblCurrentTime
        '
        resources.ApplyResources(Me.lblCurrentTime, "lblCurrentTime")
        Me.lblCurrentTime.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.lblCurrentTime.Name = "lblCurrentTime"
        '
        'lblPlayback
        '
        Me.lblPlayback.BackColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.lblPlayback, "lblPlayback")
        Me.lblPlayback.Name = "lblPlayback"
        Me.lblPlayback.TabStop = False
        '
        'picStartArrow
        '
        resources.ApplyResources(Me.picStartArrow, "picStartArrow")
        Me.picStartArrow.Name = "picStartArrow"
        Me.picStartArrow.TabStop = False
        '
        'picFastForward
        '
        Me.picFastForward.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.picFastForward, "picFastForward")
        Me.picFastForward.Name = "picFastForward"
        Me.picFastForward.TabStop = False
        Me.picFastForward.Tag = "5"
        '
        'panelControlPanel
        '
        resources.ApplyResources(Me.panelControlPanel, "panelControlPanel")
        Me.panelControlPanel.Controls.Add(Me.picObjectZoom)
        Me.panelControlPanel.Controls.Add(Me.picSearchNext)
        Me.panelControlPanel.Controls.Add(Me.picSearchOptions)
        Me.panelControlPanel.Controls.Add(Me.picSearch)
        Me.panelControlPanel.Controls.Add(Me.picFastForward)
        Me.panelControlPanel.Controls.Add(Me.picPreviouseFrame)
        Me.panelControlPanel.Controls.Add(Me.picDownload)
        Me.panelControlPanel.Controls.Add(Me.PicReverse)
        Me.panelControlPanel.Controls.Add(Me.picNextFrame)
        Me.panelControlPanel.Controls.Add(Me.picVideoClip)
        Me.panelControlPanel.Name = "panelControlPanel"
        '
        'picObjectZoom
        '
        resources.ApplyResources(Me.picObjectZoom, "picObjectZoom")
        Me.picObjectZoom.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picObjectZoom.Name = "picObjectZoom"
        Me.picObjectZoom.TabStop = False
        Me.picObjectZoom.Tag = "1"
        '
        'picSearchNext
        '
        resources.ApplyResources(Me.picSearchNext, "picSearchNext")
        Me.picSearchNext.Name = "picSearchNext"
        Me.picSearchNext.TabStop = False
        '
        'picSearchOptions
        '
        resources.ApplyResources(Me.picSearchOptions, "picSearchOptions")
        Me.picSearchOptions.Name = "picSearchOptions"
        Me.picSearchOptions.TabStop = False
        '
        'picSearch
        '
        resources.ApplyResources(Me.picSearch, "picSearch")
        Me.picSearch.Name = "picSearch"
        Me.picSearch.TabStop = False
        '
        'picPreviouseFrame
        '
        Me.picPreviouseFrame.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.picPreviouseFrame, "picPreviouseFrame")
        Me.picPreviouseFrame.Name = "picPreviouseFrame"
        Me.picPreviouseFrame.TabStop = False
        Me.picPreviouseFrame.Tag = "3"
        '
        'picDownload
        '
        resources.ApplyResources(Me.picDownload, "picDownload")
        Me.picDownload.Name = "picDownload"
        Me.picDownload.TabStop = False
        '
        'PicReverse
        '
        Me.PicReverse.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.PicReverse, "PicReverse")
        Me.PicReverse.Name = "PicReverse"
        Me.PicReverse.TabStop = False
        Me.PicReverse.Tag = "2"
        '
        'picNextFrame
        '
        Me.picNextFrame.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.picNextFrame, "picNextFrame")
        Me.picNextFrame.Name = "picNextFrame"
        Me.picNextFrame.TabStop = False
        Me.picNextFrame.Tag = "4"
        '
        'picVideoClip
        '
        resources.ApplyResources(Me.picVideoClip, "picVideoClip")
        Me.picVideoClip.Name = "picVideoClip"
        Me.picVideoClip.TabStop = False
        '
        'FP_Playback
        '
        Me.FP_Playback.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.FP_Playback.Controls.Add(Me.lblFileInfo)
        Me.FP_Playback.Controls.Add(Me.pbarBufferIndicator)
        Me.FP_Playback.Controls.Add(Me.lblPlayback)
        Me.FP_Playback.Controls.Add(Me.controlPanel)
        Me.FP_Playback.Controls.Add(Me.lblBufferIndicator)
        Me.FP_Playback.Controls.Add(Me.picMinus)
        Me.FP_Playback.Controls.Add(Me.picPlus)
        resources.ApplyResources(Me.FP_Playback, "FP_Playback")
        Me.FP_Playback.Name = "FP_Playback"
        '
        'lblFileInfo
        '
        resources.ApplyResources(Me.lblFileInfo, "lblFileInfo")
        Me.lblFileInfo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(41, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.lblFileInfo.Name = "lblFileInfo"
        '
        'controlPanel
        '
        Me.controlPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.controlPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.controlPanel.Controls.Add(Me.Sound_Track)
        Me.controlPanel.Controls.Add(Me.BTN_Mute_On)
        Me.controlPanel.Controls.Add(Me.BTN_Mute_Off)
        Me.controlPanel.Controls.Add(Me.lblResult)
        Me.controlPanel.Controls.Add(Me.pnlBorder)
        Me.controlPanel.Controls.Add(Me.lblFF)
        Me.controlPanel.Controls.Add(Me.lblFB)
        Me.controlPanel.Controls.Add(Me.lblCurrentTime)
        Me.controlPanel.Controls.Add(Me.picStartArrow)
        Me.controlPanel.Controls.Add(Me.panelControlPanel)
        Me.controlPanel.Controls.Add(Me.picStop)
        Me.controlPanel.Controls.Add(Me.picgo)
        Me.controlPanel.Controls.Add(Me.picStopArrow)
        Me.controlPanel.Controls.Add(Me.MediaTrackBar)
        Me.controlPanel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(129, Byte), Integer))
        resources.ApplyResources(Me.controlPanel, "controlPanel")
        Me.controlPanel.Name = "controlPanel"
        '
        'Sound_Track
        '
        resources.ApplyResources(Me.Sound_Track, "Sound_Track")
        Me.Sound_Track.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.Sound_Track.ForeColor = System.Drawing.Color.Silver
        Me.Sound_Track.Maximum = CType(100, Long)
        Me.Sound_Track.Minimum = CType(0, Long)
        Me.Sound_Track.Name = "Sound_Track"
        Me.Sound_Track.StartPos = CType(0, Long)
        Me.Sound_Track.StopPos = CType(100, Long)
        Me.Sound_Track.Value = CType(50, Long)
        '
        'BTN_Mute_On
        '
        resources.ApplyResources(Me.BTN_Mute_On, "BTN_Mute_On")
        Me.BTN_Mute_On.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.BTN_Mute_On.ForeColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.BTN_Mute_On.Name = "BTN_Mute_On"
        Me.BTN_Mute_On.TabStop = False
        '
        'BTN_Mute_Off
        '
        resources.ApplyResources(Me.BTN_Mute_Off, "BTN_Mute_Off")
        Me.BTN_Mute_Off.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.BTN_Mute_Off.ForeColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.BTN_Mute_Off.Name = "BTN_Mute_Off"
        Me.BTN_Mute_Off.TabStop = False
        '
        'lblResult
        '
        resources.ApplyResources(Me.lblResult, "lblResult")
        Me.lblResult.Name = "lblResult"
        '
        'pnlBorder
        '
        resources.ApplyResources(Me.pnlBorder, "pnlBorder")
        Me.pnlBorder.BackColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(181, Byte), Integer))
        Me.pnlBorder.Name = "pnlBorder"
        '
        'lblFF
        '
        resources.ApplyResources(Me.lblFF, "lblFF")
        Me.lblFF.Name = "lblFF"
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
        'picStopArrow
        '
        resources.ApplyResources(Me.picStopArrow, "picStopArrow")
        Me.picStopArrow.Name = "picStopArrow"
        Me.picStopArrow.TabStop = False
        '
        'MediaTrackBar
        '
        resources.ApplyResources(Me.MediaTrackBar, "MediaTrackBar")
        Me.MediaTrackBar.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.MediaTrackBar.BorderColor = System.Drawing.SystemColors.ActiveBorder
        Me.MediaTrackBar.ForeColor = System.Drawing.Color.FromArgb(CType(CType(123, Byte), Integer), CType(CType(125, Byte), Integer), CType(CType(123, Byte), Integer))
        Me.MediaTrackBar.IndentHeight = 6
        Me.MediaTrackBar.IndentWidth = 0
        Me.MediaTrackBar.LargeChange = CType(2, Long)
        Me.MediaTrackBar.Maximum = CType(1000, Long)
        Me.MediaTrackBar.Minimum = CType(0, Long)
        Me.MediaTrackBar.Name = "MediaTrackBar"
        Me.MediaTrackBar.SmallChange = CType(1, Long)
        Me.MediaTrackBar.StartPos = CType(0, Long)
        Me.MediaTrackBar.StopPos = CType(0, Long)
        Me.MediaTrackBar.TextTickStyle = System.Windows.Forms.TickStyle.None
        Me.MediaTrackBar.TickColor = System.Drawing.Color.FromArgb(CType(CType(148, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(148, Byte), Integer))
        Me.MediaTrackBar.TickHeight = 4
        Me.MediaTrackBar.TickStyle = System.Windows.Forms.TickStyle.None
        Me.MediaTrackBar.TrackerColor = System.Drawing.Color.FromArgb(CType(CType(87, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.MediaTrackBar.TrackerSize = New System.Drawing.Size(14, 14)
        Me.MediaTrackBar.TrackLineColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.MediaTrackBar.TrackLineHeight = 6
        Me.MediaTrackBar.Value = CType(0, Long)
        '
        'lblBufferIndicator
        '
        resources.ApplyResources(Me.lblBufferIndicator, "lblBufferIndicator")
        Me.lblBufferIndicator.ForeColor = System.Drawing.Color.Black
        Me.lblBufferIndicator.Name = "lblBufferIndicator"
        '
        'picMinus
        '
        Me.picMinus.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.picMinus, "picMinus")
        Me.picMinus.Name = "picMinus"
        Me.picMinus.TabStop = False
        Me.picMinus.Tag = "1"
        '
        'picPlus
        '
        Me.picPlus.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.picPlus, "picPlus")
        Me.picPlus.Name = "picPlus"
        Me.picPlus.TabStop = False
        Me.picPlus.Tag = "2"
        '
        'img80x60
        '
        Me.img80x60.ImageStream = CType(resources.GetObject("img80x60.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.img80x60.TransparentColor = System.Drawing.Color.Transparent
        Me.img80x60.Images.SetKeyName(0, "")
        Me.img80x60.Images.SetKeyName(1, "")
        Me.img80x60.Images.SetKeyName(2, "")
        Me.img80x60.Images.SetKeyName(3, "")
        '
        'TimerRefreshTrackbar
        '
        Me.TimerRefreshTrackbar.Interval = 200
        '
        'TimerObjectSearchModeDisplay
        '
        Me.TimerObjectSearchModeDisplay.Interval = 500
        '
        'VIMediaPlayerStreamingControl_OldSkin
        '
        Me.Controls.Add(Me.FP_Playback)
        Me.Name = "VIMediaPlayerStreamingControl_OldSkin"
        resources.ApplyResources(Me, "$this")
        CType(Me.lblPlayback, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picStartArrow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFastForward, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelControlPanel.ResumeLayout(False)
        Me.panelControlPanel.PerformLayout()
        CType(Me.picObjectZoom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSearchNext, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSearchOptions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPreviouseFrame, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picDownload, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicReverse, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNextFrame, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picVideoClip, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FP_Playback.ResumeLayout(False)
        Me.FP_Playback.PerformLayout()
        Me.controlPanel.ResumeLayout(False)
        Me.controlPanel.PerformLayout()
        CType(Me.BTN_Mute_On, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BTN_Mute_Off, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picStop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picgo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picStopArrow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picMinus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPlus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents picgo As System.Windows.Forms.PictureBox
    Friend WithEvents PicReverse As System.Windows.Forms.PictureBox
    Friend WithEvents picNextFrame As System.Windows.Forms.PictureBox
    Friend WithEvents picStop As System.Windows.Forms.PictureBox
    Friend WithEvents picPlus As System.Windows.Forms.PictureBox
    Friend WithEvents img80x60 As System.Windows.Forms.ImageList
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents lblBufferIndicator As System.Windows.Forms.Label
    Friend WithEvents picStopArrow As System.Windows.Forms.PictureBox
    Friend WithEvents picMinus As System.Windows.Forms.PictureBox
    Friend WithEvents picPreviouseFrame As System.Windows.Forms.PictureBox
    Friend WithEvents lblPlayback As System.Windows.Forms.PictureBox
    Friend WithEvents controlPanel As System.Windows.Forms.Panel
    Friend WithEvents lblCurrentTime As System.Windows.Forms.Label
    Friend WithEvents picDownload As System.Windows.Forms.PictureBox
    Friend WithEvents picVideoClip As System.Windows.Forms.PictureBox
End Class
