<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ToolBarConfiguration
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
        Me.tsLayouts = New System.Windows.Forms.ToolStrip()
        Me.tsVideoPlayer = New System.Windows.Forms.ToolStripButton()
        Me.tsSynchPlayer = New System.Windows.Forms.ToolStripButton()
        Me.tsbPause = New System.Windows.Forms.ToolStripButton()
        Me.tsbLayout1 = New System.Windows.Forms.ToolStripButton()
        Me.tsbLayout4 = New System.Windows.Forms.ToolStripButton()
        Me.tsbLayout8 = New System.Windows.Forms.ToolStripButton()
        Me.tsbLayout9 = New System.Windows.Forms.ToolStripButton()
        Me.tsbLayout10 = New System.Windows.Forms.ToolStripButton()
        Me.tsbLayout13 = New System.Windows.Forms.ToolStripButton()
        Me.tsbLayout13_2 = New System.Windows.Forms.ToolStripButton()
        Me.tsbLayout16 = New System.Windows.Forms.ToolStripButton()
        Me.tsbLayout19 = New System.Windows.Forms.ToolStripButton()
        Me.tsbLayout25 = New System.Windows.Forms.ToolStripButton()
        Me.tsbLayout32 = New System.Windows.Forms.ToolStripButton()
        Me.tssWidescreen = New System.Windows.Forms.ToolStrip()
        Me.tsbLayoutWide18 = New System.Windows.Forms.ToolStripButton()
        Me.tsbLayoutWide24 = New System.Windows.Forms.ToolStripButton()
        Me.tsUserInformation = New System.Windows.Forms.ToolStrip()
        Me.tsbLogout = New System.Windows.Forms.ToolStripButton()
        Me.tsTxtCurrentUser = New System.Windows.Forms.ToolStripTextBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.tsLayouts.SuspendLayout()
        Me.tssWidescreen.SuspendLayout()
        Me.tsUserInformation.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsLayouts
        '
        Me.tsLayouts.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.tsLayouts.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.tsLayouts.Dock = System.Windows.Forms.DockStyle.None
        Me.tsLayouts.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.tsLayouts.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsVideoPlayer, Me.tsSynchPlayer, Me.tsbPause, Me.tsbLayout1, Me.tsbLayout4, Me.tsbLayout8, Me.tsbLayout9, Me.tsbLayout10, Me.tsbLayout13, Me.tsbLayout13_2, Me.tsbLayout16, Me.tsbLayout19, Me.tsbLayout25, Me.tsbLayout32})
        Me.tsLayouts.Location = New System.Drawing.Point(115, 154)
        Me.tsLayouts.Name = "tsLayouts"
        Me.tsLayouts.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.tsLayouts.Size = New System.Drawing.Size(339, 31)
        Me.tsLayouts.TabIndex = 1
        Me.tsLayouts.Tag = "Layout"
        '
        'tsVideoPlayer
        '
        Me.tsVideoPlayer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsVideoPlayer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsVideoPlayer.Name = "tsVideoPlayer"
        Me.tsVideoPlayer.Size = New System.Drawing.Size(23, 28)
        Me.tsVideoPlayer.Text = "ToolStripButton1"
        Me.tsVideoPlayer.ToolTipText = "Launch Media Player"
        '
        'tsSynchPlayer
        '
        Me.tsSynchPlayer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsSynchPlayer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSynchPlayer.Name = "tsSynchPlayer"
        Me.tsSynchPlayer.Size = New System.Drawing.Size(23, 28)
        Me.tsSynchPlayer.Text = "ToolStripButton1"
        Me.tsSynchPlayer.ToolTipText = "Launch Synchronized Player"
        '
        'tsbPause
        '
        Me.tsbPause.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPause.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPause.Name = "tsbPause"
        Me.tsbPause.Size = New System.Drawing.Size(23, 28)
        Me.tsbPause.Tag = "OK"
        Me.tsbPause.Text = "ToolStripButton1"
        Me.tsbPause.ToolTipText = "Pause Live Video"
        '
        'tsbLayout1
        '
        Me.tsbLayout1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLayout1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLayout1.Name = "tsbLayout1"
        Me.tsbLayout1.Size = New System.Drawing.Size(23, 28)
        Me.tsbLayout1.Text = "ToolStripButton1"
        Me.tsbLayout1.ToolTipText = "1 Camera Layout"
        '
        'tsbLayout4
        '
        Me.tsbLayout4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLayout4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLayout4.Name = "tsbLayout4"
        Me.tsbLayout4.Size = New System.Drawing.Size(23, 28)
        Me.tsbLayout4.Text = "ToolStripButton1"
        Me.tsbLayout4.ToolTipText = "4 Camera Layout"
        '
        'tsbLayout8
        '
        Me.tsbLayout8.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLayout8.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLayout8.Name = "tsbLayout8"
        Me.tsbLayout8.Size = New System.Drawing.Size(23, 28)
        Me.tsbLayout8.Text = "ToolStripButton1"
        Me.tsbLayout8.ToolTipText = "8 Camera Layout"
        '
        'tsbLayout9
        '
        Me.tsbLayout9.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLayout9.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLayout9.Name = "tsbLayout9"
        Me.tsbLayout9.Size = New System.Drawing.Size(23, 28)
        Me.tsbLayout9.Text = "ToolStripButton1"
        Me.tsbLayout9.ToolTipText = "9 Camera Layout"
        '
        'tsbLayout10
        '
        Me.tsbLayout10.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLayout10.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLayout10.Name = "tsbLayout10"
        Me.tsbLayout10.Size = New System.Drawing.Size(23, 28)
        Me.tsbLayout10.Text = "ToolStripButton1"
        Me.tsbLayout10.ToolTipText = "10 Camera Layout"
        '
        'tsbLayout13
        '
        Me.tsbLayout13.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLayout13.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLayout13.Name = "tsbLayout13"
        Me.tsbLayout13.Size = New System.Drawing.Size(23, 28)
        Me.tsbLayout13.Text = "ToolStripButton1"
        Me.tsbLayout13.ToolTipText = "13 Camera Layout"
        '
        'tsbLayout13_2
        '
        Me.tsbLayout13_2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLayout13_2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLayout13_2.Name = "tsbLayout13_2"
        Me.tsbLayout13_2.Size = New System.Drawing.Size(23, 28)
        Me.tsbLayout13_2.Text = "ToolStripButton1"
        Me.tsbLayout13_2.ToolTipText = "13 Camera Layout"
        '
        'tsbLayout16
        '
        Me.tsbLayout16.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLayout16.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLayout16.Name = "tsbLayout16"
        Me.tsbLayout16.Size = New System.Drawing.Size(23, 28)
        Me.tsbLayout16.Text = "ToolStripButton1"
        Me.tsbLayout16.ToolTipText = "16 Camera Layout"
        '
        'tsbLayout19
        '
        Me.tsbLayout19.AutoSize = False
        Me.tsbLayout19.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLayout19.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLayout19.Name = "tsbLayout19"
        Me.tsbLayout19.Size = New System.Drawing.Size(28, 28)
        Me.tsbLayout19.Text = "ToolStripButton1"
        Me.tsbLayout19.ToolTipText = "19 Camera Layout"
        '
        'tsbLayout25
        '
        Me.tsbLayout25.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLayout25.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLayout25.Name = "tsbLayout25"
        Me.tsbLayout25.Size = New System.Drawing.Size(23, 28)
        Me.tsbLayout25.Text = "ToolStripButton1"
        Me.tsbLayout25.ToolTipText = "25 Camera Layout"
        '
        'tsbLayout32
        '
        Me.tsbLayout32.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLayout32.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLayout32.Name = "tsbLayout32"
        Me.tsbLayout32.Size = New System.Drawing.Size(23, 28)
        Me.tsbLayout32.Text = "ToolStripButton1"
        Me.tsbLayout32.ToolTipText = "36 Camera Layout"
        '
        'tssWidescreen
        '
        Me.tssWidescreen.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.tssWidescreen.Dock = System.Windows.Forms.DockStyle.None
        Me.tssWidescreen.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbLayoutWide18, Me.tsbLayoutWide24})
        Me.tssWidescreen.Location = New System.Drawing.Point(115, 194)
        Me.tssWidescreen.Name = "tssWidescreen"
        Me.tssWidescreen.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.tssWidescreen.Size = New System.Drawing.Size(58, 25)
        Me.tssWidescreen.TabIndex = 4
        Me.tssWidescreen.Tag = "WideLayout"
        '
        'tsbLayoutWide18
        '
        Me.tsbLayoutWide18.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLayoutWide18.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbLayoutWide18.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLayoutWide18.Name = "tsbLayoutWide18"
        Me.tsbLayoutWide18.Size = New System.Drawing.Size(23, 22)
        Me.tsbLayoutWide18.ToolTipText = "18 Camera Widescreen Layout"
        '
        'tsbLayoutWide24
        '
        Me.tsbLayoutWide24.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLayoutWide24.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbLayoutWide24.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLayoutWide24.Name = "tsbLayoutWide24"
        Me.tsbLayoutWide24.Size = New System.Drawing.Size(23, 22)
        Me.tsbLayoutWide24.Text = "ToolStripButton1"
        Me.tsbLayoutWide24.ToolTipText = "24 Camera Widescreen Layout"
        '
        'tsUserInformation
        '
        Me.tsUserInformation.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.tsUserInformation.Dock = System.Windows.Forms.DockStyle.None
        Me.tsUserInformation.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.tsUserInformation.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbLogout, Me.tsTxtCurrentUser})
        Me.tsUserInformation.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.tsUserInformation.Location = New System.Drawing.Point(115, 238)
        Me.tsUserInformation.Name = "tsUserInformation"
        Me.tsUserInformation.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.tsUserInformation.Size = New System.Drawing.Size(199, 31)
        Me.tsUserInformation.TabIndex = 5
        Me.tsUserInformation.Tag = "Login"
        '
        'tsbLogout
        '
        Me.tsbLogout.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLogout.Image = Global.MonitorStation.My.Resources.Resources.lock
        Me.tsbLogout.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLogout.Name = "tsbLogout"
        Me.tsbLogout.Size = New System.Drawing.Size(28, 28)
        Me.tsbLogout.Text = "Logout Current User"
        '
        'tsTxtCurrentUser
        '
        Me.tsTxtCurrentUser.AutoSize = False
        Me.tsTxtCurrentUser.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.tsTxtCurrentUser.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tsTxtCurrentUser.Enabled = False
        Me.tsTxtCurrentUser.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!)
        Me.tsTxtCurrentUser.ForeColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.tsTxtCurrentUser.Margin = New System.Windows.Forms.Padding(1, 2, 1, 0)
        Me.tsTxtCurrentUser.Name = "tsTxtCurrentUser"
        Me.tsTxtCurrentUser.ReadOnly = True
        Me.tsTxtCurrentUser.Size = New System.Drawing.Size(157, 20)
        Me.tsTxtCurrentUser.ToolTipText = "Current User"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(590, 359)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(509, 359)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 7
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'ToolBarConfiguration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(677, 394)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.tsUserInformation)
        Me.Controls.Add(Me.tssWidescreen)
        Me.Controls.Add(Me.tsLayouts)
        Me.Name = "ToolBarConfiguration"
        Me.Text = "ToolBar Configuration"
        Me.tsLayouts.ResumeLayout(False)
        Me.tsLayouts.PerformLayout()
        Me.tssWidescreen.ResumeLayout(False)
        Me.tssWidescreen.PerformLayout()
        Me.tsUserInformation.ResumeLayout(False)
        Me.tsUserInformation.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tsLayouts As System.Windows.Forms.ToolStrip
    Friend WithEvents tsVideoPlayer As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsSynchPlayer As System.Windows.Forms.ToolStripButton
    Private WithEvents tsbPause As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLayout1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLayout4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLayout8 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLayout9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLayout10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLayout13 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLayout13_2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLayout16 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLayout19 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLayout25 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLayout32 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tssWidescreen As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbLayoutWide18 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLayoutWide24 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsUserInformation As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbLogout As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsTxtCurrentUser As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
End Class
