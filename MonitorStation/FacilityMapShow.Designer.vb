<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FacilityMapShow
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FacilityMapShow))
        Me.picMap = New System.Windows.Forms.PictureBox()
        Me.tsOverlays = New System.Windows.Forms.ToolStrip()
        Me.tsbBack = New System.Windows.Forms.ToolStripButton()
        Me.tsbCameras = New System.Windows.Forms.ToolStripButton()
        Me.tsbName = New System.Windows.Forms.ToolStripButton()
        Me.tsbRange = New System.Windows.Forms.ToolStripButton()
        Me.tsbFaciltiyMaps = New System.Windows.Forms.ToolStripButton()
        Me.tsbLayouts = New System.Windows.Forms.ToolStripButton()
        Me.tsddbOptions = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuChangeFont = New System.Windows.Forms.ToolStripMenuItem()
        Me.HideZoomBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChangeViewTypesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLiveView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSingleCamera = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSnapShot = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFontColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsddbDoors = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuDoorNormal = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDoorUnlock = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDoorLockdown = New System.Windows.Forms.ToolStripMenuItem()
        Me.trkZoom = New System.Windows.Forms.TrackBar()
        Me.pnlPicture = New System.Windows.Forms.Panel()
        Me.lblZoomIn = New System.Windows.Forms.Label()
        Me.lblZoomOut = New System.Windows.Forms.Label()
        Me.btnPrevious = New System.Windows.Forms.Button()
        Me.cmnuLive = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.LiveWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.picZoomOut = New System.Windows.Forms.PictureBox()
        Me.picZoomIn = New System.Windows.Forms.PictureBox()
        Me.tmrAlarmCheck = New System.Windows.Forms.Timer(Me.components)
        Me.txtNotify = New System.Windows.Forms.TextBox()
        Me.tmrCountdown = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LiveCameraControl1 = New Elvivex.UI.LiveCameraControl()
        Me.tmrAlarmFlash = New System.Windows.Forms.Timer(Me.components)
        Me.tmrUI = New System.Windows.Forms.Timer(Me.components)
        CType(Me.picMap, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsOverlays.SuspendLayout()
        CType(Me.trkZoom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPicture.SuspendLayout()
        Me.cmnuLive.SuspendLayout()
        CType(Me.picZoomOut, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picZoomIn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'picMap
        '
        resources.ApplyResources(Me.picMap, "picMap")
        Me.picMap.Name = "picMap"
        Me.picMap.TabStop = False
        '
        'tsOverlays
        '
        Me.tsOverlays.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        resources.ApplyResources(Me.tsOverlays, "tsOverlays")
        Me.tsOverlays.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsOverlays.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbBack, Me.tsbCameras, Me.tsbName, Me.tsbRange, Me.tsbFaciltiyMaps, Me.tsbLayouts, Me.tsddbOptions, Me.ToolStripSeparator1, Me.tsddbDoors})
        Me.tsOverlays.Name = "tsOverlays"
        Me.tsOverlays.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        '
        'tsbBack
        '
        Me.tsbBack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsbBack, "tsbBack")
        Me.tsbBack.Name = "tsbBack"
        '
        'tsbCameras
        '
        resources.ApplyResources(Me.tsbCameras, "tsbCameras")
        Me.tsbCameras.Name = "tsbCameras"
        Me.tsbCameras.Tag = "1"
        '
        'tsbName
        '
        resources.ApplyResources(Me.tsbName, "tsbName")
        Me.tsbName.Name = "tsbName"
        Me.tsbName.Tag = "1"
        '
        'tsbRange
        '
        resources.ApplyResources(Me.tsbRange, "tsbRange")
        Me.tsbRange.Name = "tsbRange"
        Me.tsbRange.Tag = "1"
        '
        'tsbFaciltiyMaps
        '
        resources.ApplyResources(Me.tsbFaciltiyMaps, "tsbFaciltiyMaps")
        Me.tsbFaciltiyMaps.Name = "tsbFaciltiyMaps"
        Me.tsbFaciltiyMaps.Tag = "1"
        '
        'tsbLayouts
        '
        resources.ApplyResources(Me.tsbLayouts, "tsbLayouts")
        Me.tsbLayouts.Name = "tsbLayouts"
        Me.tsbLayouts.Tag = "1"
        '
        'tsddbOptions
        '
        Me.tsddbOptions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsddbOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuChangeFont, Me.HideZoomBarToolStripMenuItem, Me.ChangeViewTypesToolStripMenuItem, Me.mnuFontColor})
        resources.ApplyResources(Me.tsddbOptions, "tsddbOptions")
        Me.tsddbOptions.Name = "tsddbOptions"
        '
        'mnuChangeFont
        '
        Me.mnuChangeFont.Name = "mnuChangeFont"
        resources.ApplyResources(Me.mnuChangeFont, "mnuChangeFont")
        '
        'HideZoomBarToolStripMenuItem
        '
        Me.HideZoomBarToolStripMenuItem.Name = "HideZoomBarToolStripMenuItem"
        resources.ApplyResources(Me.HideZoomBarToolStripMenuItem, "HideZoomBarToolStripMenuItem")
        Me.HideZoomBarToolStripMenuItem.Tag = "1"
        '
        'ChangeViewTypesToolStripMenuItem
        '
        Me.ChangeViewTypesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLiveView, Me.mnuSingleCamera, Me.mnuSnapShot})
        Me.ChangeViewTypesToolStripMenuItem.Name = "ChangeViewTypesToolStripMenuItem"
        resources.ApplyResources(Me.ChangeViewTypesToolStripMenuItem, "ChangeViewTypesToolStripMenuItem")
        '
        'mnuLiveView
        '
        Me.mnuLiveView.Name = "mnuLiveView"
        resources.ApplyResources(Me.mnuLiveView, "mnuLiveView")
        '
        'mnuSingleCamera
        '
        Me.mnuSingleCamera.Name = "mnuSingleCamera"
        resources.ApplyResources(Me.mnuSingleCamera, "mnuSingleCamera")
        '
        'mnuSnapShot
        '
        Me.mnuSnapShot.Name = "mnuSnapShot"
        resources.ApplyResources(Me.mnuSnapShot, "mnuSnapShot")
        '
        'mnuFontColor
        '
        Me.mnuFontColor.Name = "mnuFontColor"
        resources.ApplyResources(Me.mnuFontColor, "mnuFontColor")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'tsddbDoors
        '
        Me.tsddbDoors.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsddbDoors.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDoorNormal, Me.mnuDoorUnlock, Me.mnuDoorLockdown})
        resources.ApplyResources(Me.tsddbDoors, "tsddbDoors")
        Me.tsddbDoors.Name = "tsddbDoors"
        '
        'mnuDoorNormal
        '
        Me.mnuDoorNormal.Name = "mnuDoorNormal"
        resources.ApplyResources(Me.mnuDoorNormal, "mnuDoorNormal")
        '
        'mnuDoorUnlock
        '
        Me.mnuDoorUnlock.Name = "mnuDoorUnlock"
        resources.ApplyResources(Me.mnuDoorUnlock, "mnuDoorUnlock")
        '
        'mnuDoorLockdown
        '
        Me.mnuDoorLockdown.Name = "mnuDoorLockdown"
        resources.ApplyResources(Me.mnuDoorLockdown, "mnuDoorLockdown")
        '
        'trkZoom
        '
        resources.ApplyResources(Me.trkZoom, "trkZoom")
        Me.trkZoom.Minimum = 1
        Me.trkZoom.Name = "trkZoom"
        Me.trkZoom.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.trkZoom.Value = 5
        '
        'pnlPicture
        '
        resources.ApplyResources(Me.pnlPicture, "pnlPicture")
        Me.pnlPicture.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.pnlPicture.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlPicture.Controls.Add(Me.picMap)
        Me.pnlPicture.Name = "pnlPicture"
        '
        'lblZoomIn
        '
        resources.ApplyResources(Me.lblZoomIn, "lblZoomIn")
        Me.lblZoomIn.Name = "lblZoomIn"
        '
        'lblZoomOut
        '
        resources.ApplyResources(Me.lblZoomOut, "lblZoomOut")
        Me.lblZoomOut.Name = "lblZoomOut"
        '
        'btnPrevious
        '
        resources.ApplyResources(Me.btnPrevious, "btnPrevious")
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.UseVisualStyleBackColor = True
        '
        'cmnuLive
        '
        Me.cmnuLive.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LiveWindowToolStripMenuItem})
        Me.cmnuLive.Name = "cmnuLive"
        resources.ApplyResources(Me.cmnuLive, "cmnuLive")
        '
        'LiveWindowToolStripMenuItem
        '
        Me.LiveWindowToolStripMenuItem.Name = "LiveWindowToolStripMenuItem"
        resources.ApplyResources(Me.LiveWindowToolStripMenuItem, "LiveWindowToolStripMenuItem")
        '
        'picZoomOut
        '
        resources.ApplyResources(Me.picZoomOut, "picZoomOut")
        Me.picZoomOut.Name = "picZoomOut"
        Me.picZoomOut.TabStop = False
        '
        'picZoomIn
        '
        resources.ApplyResources(Me.picZoomIn, "picZoomIn")
        Me.picZoomIn.Name = "picZoomIn"
        Me.picZoomIn.TabStop = False
        '
        'tmrAlarmCheck
        '
        '
        'txtNotify
        '
        resources.ApplyResources(Me.txtNotify, "txtNotify")
        Me.txtNotify.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.txtNotify.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtNotify.Name = "txtNotify"
        Me.txtNotify.ReadOnly = True
        Me.txtNotify.TabStop = False
        '
        'tmrCountdown
        '
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.Panel1.Controls.Add(Me.trkZoom)
        Me.Panel1.Controls.Add(Me.lblZoomOut)
        Me.Panel1.Controls.Add(Me.picZoomOut)
        Me.Panel1.Controls.Add(Me.btnPrevious)
        Me.Panel1.Controls.Add(Me.picZoomIn)
        Me.Panel1.Controls.Add(Me.lblZoomIn)
        Me.Panel1.Name = "Panel1"
        '
        'LiveCameraControl1
        '
        resources.ApplyResources(Me.LiveCameraControl1, "LiveCameraControl1")
        Me.LiveCameraControl1.AryLsi = Nothing
        Me.LiveCameraControl1.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.LiveCameraControl1.CameraID = 0
        Me.LiveCameraControl1.CameraIPAddress = ""
        Me.LiveCameraControl1.CameraName = ""
        Me.LiveCameraControl1.LSI = Nothing
        Me.LiveCameraControl1.Name = "LiveCameraControl1"
        '
        'tmrAlarmFlash
        '
        Me.tmrAlarmFlash.Interval = 500
        '
        'tmrUI
        '
        Me.tmrUI.Interval = 1000
        '
        'FacilityMapShow
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.LiveCameraControl1)
        Me.Controls.Add(Me.tsOverlays)
        Me.Controls.Add(Me.txtNotify)
        Me.Controls.Add(Me.pnlPicture)
        Me.Name = "FacilityMapShow"
        CType(Me.picMap, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsOverlays.ResumeLayout(False)
        Me.tsOverlays.PerformLayout()
        CType(Me.trkZoom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPicture.ResumeLayout(False)
        Me.cmnuLive.ResumeLayout(False)
        CType(Me.picZoomOut, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picZoomIn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents picMap As System.Windows.Forms.PictureBox
    Friend WithEvents tsOverlays As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbCameras As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsddbOptions As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuChangeFont As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HideZoomBarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbName As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbRange As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbFaciltiyMaps As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLayouts As System.Windows.Forms.ToolStripButton
    Friend WithEvents trkZoom As System.Windows.Forms.TrackBar
    Friend WithEvents pnlPicture As System.Windows.Forms.Panel
    Friend WithEvents ChangeViewTypesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLiveView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSingleCamera As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSnapShot As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblZoomIn As System.Windows.Forms.Label
    Friend WithEvents lblZoomOut As System.Windows.Forms.Label
    Friend WithEvents btnPrevious As System.Windows.Forms.Button
    Friend WithEvents cmnuLive As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents LiveWindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents picZoomOut As System.Windows.Forms.PictureBox
    Friend WithEvents picZoomIn As System.Windows.Forms.PictureBox
    Friend WithEvents tmrAlarmCheck As System.Windows.Forms.Timer
    Friend WithEvents txtNotify As System.Windows.Forms.TextBox
    Friend WithEvents tsbBack As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuFontColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LiveCameraControl1 As Elvivex.UI.LiveCameraControl
    Friend WithEvents tmrCountdown As System.Windows.Forms.Timer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents tsddbDoors As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuDoorLockdown As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuDoorUnlock As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDoorNormal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrAlarmFlash As System.Windows.Forms.Timer
    Friend WithEvents tmrUI As System.Windows.Forms.Timer

End Class
