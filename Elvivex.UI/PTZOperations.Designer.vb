<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PTZOperations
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PTZOperations))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnClose = New System.Windows.Forms.PictureBox()
        Me.btnOpen = New System.Windows.Forms.PictureBox()
        Me.btnFocusFar = New System.Windows.Forms.PictureBox()
        Me.btnFocusNear = New System.Windows.Forms.PictureBox()
        Me.btnZoomOut = New System.Windows.Forms.PictureBox()
        Me.btnZoomIn = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.btnDownRight = New System.Windows.Forms.PictureBox()
        Me.btnDown = New System.Windows.Forms.PictureBox()
        Me.btnLeftDown = New System.Windows.Forms.PictureBox()
        Me.btnRight = New System.Windows.Forms.PictureBox()
        Me.btnStop = New System.Windows.Forms.PictureBox()
        Me.btnLeft = New System.Windows.Forms.PictureBox()
        Me.btnUpRight = New System.Windows.Forms.PictureBox()
        Me.btnUp = New System.Windows.Forms.PictureBox()
        Me.btnLeftUp = New System.Windows.Forms.PictureBox()
        Me.tbarSpeed = New System.Windows.Forms.TrackBar()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnLiveWindow = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboCamera = New System.Windows.Forms.ComboBox()
        Me.cboServer = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tabAuto = New System.Windows.Forms.TabControl()
        Me.TabPresets = New System.Windows.Forms.TabPage()
        Me.btnRefreshPresets = New System.Windows.Forms.Button()
        Me.btnDeletePreset = New System.Windows.Forms.Button()
        Me.btnAddPreset = New System.Windows.Forms.Button()
        Me.lstPresets = New System.Windows.Forms.ListBox()
        Me.tabCyclePresets = New System.Windows.Forms.TabPage()
        Me.btnStopCycle = New System.Windows.Forms.Button()
        Me.btnStartCycle = New System.Windows.Forms.Button()
        Me.tmrPresetList = New System.Windows.Forms.Timer(Me.components)
        Me.picAux3 = New System.Windows.Forms.PictureBox()
        Me.picAux2 = New System.Windows.Forms.PictureBox()
        Me.picAux1 = New System.Windows.Forms.PictureBox()
        Me.GroupBox1.SuspendLayout()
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
        CType(Me.tbarSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.tabAuto.SuspendLayout()
        Me.TabPresets.SuspendLayout()
        Me.tabCyclePresets.SuspendLayout()
        CType(Me.picAux3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAux2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAux1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.GroupBox1.Controls.Add(Me.picAux3)
        Me.GroupBox1.Controls.Add(Me.picAux2)
        Me.GroupBox1.Controls.Add(Me.picAux1)
        Me.GroupBox1.Controls.Add(Me.btnClose)
        Me.GroupBox1.Controls.Add(Me.btnOpen)
        Me.GroupBox1.Controls.Add(Me.btnFocusFar)
        Me.GroupBox1.Controls.Add(Me.btnFocusNear)
        Me.GroupBox1.Controls.Add(Me.btnZoomOut)
        Me.GroupBox1.Controls.Add(Me.btnZoomIn)
        Me.GroupBox1.Controls.Add(Me.Panel2)
        Me.GroupBox1.Controls.Add(Me.Panel3)
        Me.GroupBox1.Controls.Add(Me.btnDownRight)
        Me.GroupBox1.Controls.Add(Me.btnDown)
        Me.GroupBox1.Controls.Add(Me.btnLeftDown)
        Me.GroupBox1.Controls.Add(Me.btnRight)
        Me.GroupBox1.Controls.Add(Me.btnStop)
        Me.GroupBox1.Controls.Add(Me.btnLeft)
        Me.GroupBox1.Controls.Add(Me.btnUpRight)
        Me.GroupBox1.Controls.Add(Me.btnUp)
        Me.GroupBox1.Controls.Add(Me.btnLeftUp)
        Me.GroupBox1.Controls.Add(Me.tbarSpeed)
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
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
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Name = "Panel3"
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
        Me.btnStop.Tag = "cmdHome"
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
        'tbarSpeed
        '
        resources.ApplyResources(Me.tbarSpeed, "tbarSpeed")
        Me.tbarSpeed.Maximum = 100
        Me.tbarSpeed.Name = "tbarSpeed"
        Me.tbarSpeed.TickFrequency = 10
        Me.tbarSpeed.TickStyle = System.Windows.Forms.TickStyle.None
        Me.tbarSpeed.Value = 50
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.GroupBox2.Controls.Add(Me.btnLiveWindow)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.cboCamera)
        Me.GroupBox2.Controls.Add(Me.cboServer)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'btnLiveWindow
        '
        Me.btnLiveWindow.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.btnLiveWindow, "btnLiveWindow")
        Me.btnLiveWindow.Name = "btnLiveWindow"
        Me.btnLiveWindow.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'cboCamera
        '
        Me.cboCamera.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCamera.FormattingEnabled = True
        resources.ApplyResources(Me.cboCamera, "cboCamera")
        Me.cboCamera.Name = "cboCamera"
        '
        'cboServer
        '
        Me.cboServer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboServer.FormattingEnabled = True
        resources.ApplyResources(Me.cboServer, "cboServer")
        Me.cboServer.Name = "cboServer"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'tabAuto
        '
        Me.tabAuto.Controls.Add(Me.TabPresets)
        Me.tabAuto.Controls.Add(Me.tabCyclePresets)
        resources.ApplyResources(Me.tabAuto, "tabAuto")
        Me.tabAuto.Name = "tabAuto"
        Me.tabAuto.SelectedIndex = 0
        '
        'TabPresets
        '
        Me.TabPresets.Controls.Add(Me.btnRefreshPresets)
        Me.TabPresets.Controls.Add(Me.btnDeletePreset)
        Me.TabPresets.Controls.Add(Me.btnAddPreset)
        Me.TabPresets.Controls.Add(Me.lstPresets)
        resources.ApplyResources(Me.TabPresets, "TabPresets")
        Me.TabPresets.Name = "TabPresets"
        Me.TabPresets.UseVisualStyleBackColor = True
        '
        'btnRefreshPresets
        '
        resources.ApplyResources(Me.btnRefreshPresets, "btnRefreshPresets")
        Me.btnRefreshPresets.Name = "btnRefreshPresets"
        Me.btnRefreshPresets.UseVisualStyleBackColor = True
        '
        'btnDeletePreset
        '
        resources.ApplyResources(Me.btnDeletePreset, "btnDeletePreset")
        Me.btnDeletePreset.Name = "btnDeletePreset"
        Me.btnDeletePreset.UseVisualStyleBackColor = True
        '
        'btnAddPreset
        '
        resources.ApplyResources(Me.btnAddPreset, "btnAddPreset")
        Me.btnAddPreset.Name = "btnAddPreset"
        Me.btnAddPreset.UseVisualStyleBackColor = True
        '
        'lstPresets
        '
        Me.lstPresets.FormattingEnabled = True
        resources.ApplyResources(Me.lstPresets, "lstPresets")
        Me.lstPresets.Name = "lstPresets"
        Me.lstPresets.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        '
        'tabCyclePresets
        '
        Me.tabCyclePresets.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.tabCyclePresets.Controls.Add(Me.btnStopCycle)
        Me.tabCyclePresets.Controls.Add(Me.btnStartCycle)
        resources.ApplyResources(Me.tabCyclePresets, "tabCyclePresets")
        Me.tabCyclePresets.Name = "tabCyclePresets"
        Me.tabCyclePresets.UseVisualStyleBackColor = True
        '
        'btnStopCycle
        '
        resources.ApplyResources(Me.btnStopCycle, "btnStopCycle")
        Me.btnStopCycle.Name = "btnStopCycle"
        '
        'btnStartCycle
        '
        resources.ApplyResources(Me.btnStartCycle, "btnStartCycle")
        Me.btnStartCycle.Name = "btnStartCycle"
        '
        'tmrPresetList
        '
        Me.tmrPresetList.Enabled = True
        Me.tmrPresetList.Interval = 1000
        '
        'picAux3
        '
        resources.ApplyResources(Me.picAux3, "picAux3")
        Me.picAux3.Name = "picAux3"
        Me.picAux3.TabStop = False
        Me.picAux3.Tag = "3"
        '
        'picAux2
        '
        resources.ApplyResources(Me.picAux2, "picAux2")
        Me.picAux2.Name = "picAux2"
        Me.picAux2.TabStop = False
        Me.picAux2.Tag = "2"
        '
        'picAux1
        '
        resources.ApplyResources(Me.picAux1, "picAux1")
        Me.picAux1.Name = "picAux1"
        Me.picAux1.TabStop = False
        Me.picAux1.Tag = "1"
        '
        'PTZOperations
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.Controls.Add(Me.tabAuto)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PTZOperations"
        Me.GroupBox1.ResumeLayout(False)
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
        CType(Me.tbarSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.tabAuto.ResumeLayout(False)
        Me.TabPresets.ResumeLayout(False)
        Me.tabCyclePresets.ResumeLayout(False)
        CType(Me.picAux3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAux2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAux1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnDownRight As System.Windows.Forms.PictureBox
    Friend WithEvents btnDown As System.Windows.Forms.PictureBox
    Friend WithEvents btnLeftDown As System.Windows.Forms.PictureBox
    Friend WithEvents btnRight As System.Windows.Forms.PictureBox
    Friend WithEvents btnStop As System.Windows.Forms.PictureBox
    Friend WithEvents btnLeft As System.Windows.Forms.PictureBox
    Friend WithEvents btnUpRight As System.Windows.Forms.PictureBox
    Friend WithEvents btnUp As System.Windows.Forms.PictureBox
    Friend WithEvents btnLeftUp As System.Windows.Forms.PictureBox
    Friend WithEvents btnClose As System.Windows.Forms.PictureBox
    Friend WithEvents btnOpen As System.Windows.Forms.PictureBox
    Friend WithEvents btnFocusFar As System.Windows.Forms.PictureBox
    Friend WithEvents btnFocusNear As System.Windows.Forms.PictureBox
    Friend WithEvents btnZoomOut As System.Windows.Forms.PictureBox
    Friend WithEvents btnZoomIn As System.Windows.Forms.PictureBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboCamera As System.Windows.Forms.ComboBox
    Friend WithEvents cboServer As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tabAuto As System.Windows.Forms.TabControl
    Friend WithEvents tabCyclePresets As System.Windows.Forms.TabPage
    Friend WithEvents lstPresets As System.Windows.Forms.ListBox
    Friend WithEvents btnStopCycle As System.Windows.Forms.Button
    Friend WithEvents btnStartCycle As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents tbarSpeed As System.Windows.Forms.TrackBar
    Friend WithEvents TabPresets As System.Windows.Forms.TabPage
    Friend WithEvents btnDeletePreset As System.Windows.Forms.Button
    Friend WithEvents btnAddPreset As System.Windows.Forms.Button
    Friend WithEvents tmrPresetList As System.Windows.Forms.Timer
    Friend WithEvents btnLiveWindow As System.Windows.Forms.Button
    Friend WithEvents btnRefreshPresets As System.Windows.Forms.Button
    Friend WithEvents picAux3 As System.Windows.Forms.PictureBox
    Friend WithEvents picAux2 As System.Windows.Forms.PictureBox
    Friend WithEvents picAux1 As System.Windows.Forms.PictureBox
End Class
