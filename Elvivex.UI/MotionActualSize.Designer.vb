<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MotionActualSize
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
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.pnlImage = New System.Windows.Forms.Panel()
        Me.picImage = New System.Windows.Forms.PictureBox()
        Me.dgMotionZones = New System.Windows.Forms.DataGridView()
        Me.scMain = New System.Windows.Forms.SplitContainer()
        Me.btnProperties = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnClearAll = New System.Windows.Forms.Button()
        Me.clmName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmX = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmY = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmWidth = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmHeight = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmEvent = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmSensitivity = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmZoneID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.pnlImage.SuspendLayout()
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgMotionZones, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.scMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scMain.Panel1.SuspendLayout()
        Me.scMain.Panel2.SuspendLayout()
        Me.scMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(806, 626)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(725, 626)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 2
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'pnlImage
        '
        Me.pnlImage.AutoScroll = True
        Me.pnlImage.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.pnlImage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlImage.Controls.Add(Me.picImage)
        Me.pnlImage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlImage.Location = New System.Drawing.Point(0, 0)
        Me.pnlImage.Name = "pnlImage"
        Me.pnlImage.Size = New System.Drawing.Size(869, 495)
        Me.pnlImage.TabIndex = 3
        '
        'picImage
        '
        Me.picImage.BackColor = System.Drawing.Color.Black
        Me.picImage.Location = New System.Drawing.Point(0, 0)
        Me.picImage.Name = "picImage"
        Me.picImage.Size = New System.Drawing.Size(477, 275)
        Me.picImage.TabIndex = 0
        Me.picImage.TabStop = False
        '
        'dgMotionZones
        '
        Me.dgMotionZones.AllowUserToAddRows = False
        Me.dgMotionZones.AllowUserToDeleteRows = False
        Me.dgMotionZones.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgMotionZones.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmName, Me.clmX, Me.clmY, Me.clmWidth, Me.clmHeight, Me.clmEvent, Me.clmSensitivity, Me.clmZoneID})
        Me.dgMotionZones.Location = New System.Drawing.Point(0, 0)
        Me.dgMotionZones.Name = "dgMotionZones"
        Me.dgMotionZones.RowHeadersVisible = False
        Me.dgMotionZones.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgMotionZones.Size = New System.Drawing.Size(770, 109)
        Me.dgMotionZones.TabIndex = 4
        '
        'scMain
        '
        Me.scMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.scMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.scMain.Location = New System.Drawing.Point(12, 12)
        Me.scMain.Name = "scMain"
        Me.scMain.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'scMain.Panel1
        '
        Me.scMain.Panel1.Controls.Add(Me.pnlImage)
        '
        'scMain.Panel2
        '
        Me.scMain.Panel2.Controls.Add(Me.btnProperties)
        Me.scMain.Panel2.Controls.Add(Me.btnDelete)
        Me.scMain.Panel2.Controls.Add(Me.btnClearAll)
        Me.scMain.Panel2.Controls.Add(Me.dgMotionZones)
        Me.scMain.Size = New System.Drawing.Size(869, 608)
        Me.scMain.SplitterDistance = 495
        Me.scMain.TabIndex = 5
        '
        'btnProperties
        '
        Me.btnProperties.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnProperties.Location = New System.Drawing.Point(776, 67)
        Me.btnProperties.Name = "btnProperties"
        Me.btnProperties.Size = New System.Drawing.Size(75, 23)
        Me.btnProperties.TabIndex = 7
        Me.btnProperties.Text = "Properties"
        Me.btnProperties.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.Location = New System.Drawing.Point(776, 38)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(75, 23)
        Me.btnDelete.TabIndex = 6
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnClearAll
        '
        Me.btnClearAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClearAll.Location = New System.Drawing.Point(776, 9)
        Me.btnClearAll.Name = "btnClearAll"
        Me.btnClearAll.Size = New System.Drawing.Size(75, 23)
        Me.btnClearAll.TabIndex = 5
        Me.btnClearAll.Text = "Clear All"
        Me.btnClearAll.UseVisualStyleBackColor = True
        '
        'clmName
        '
        Me.clmName.HeaderText = "Name"
        Me.clmName.Name = "clmName"
        Me.clmName.Width = 180
        '
        'clmX
        '
        Me.clmX.HeaderText = "X Position (in pixels)"
        Me.clmX.Name = "clmX"
        Me.clmX.Width = 115
        '
        'clmY
        '
        Me.clmY.HeaderText = "Y Position (in pixels)"
        Me.clmY.Name = "clmY"
        Me.clmY.Width = 115
        '
        'clmWidth
        '
        Me.clmWidth.HeaderText = "Width (in pixels)"
        Me.clmWidth.Name = "clmWidth"
        '
        'clmHeight
        '
        Me.clmHeight.HeaderText = "Height (in pixels)"
        Me.clmHeight.Name = "clmHeight"
        '
        'clmEvent
        '
        Me.clmEvent.HeaderText = "Event Trigger"
        Me.clmEvent.Name = "clmEvent"
        Me.clmEvent.Width = 80
        '
        'clmSensitivity
        '
        Me.clmSensitivity.HeaderText = "Sensitivity"
        Me.clmSensitivity.Name = "clmSensitivity"
        Me.clmSensitivity.Width = 70
        '
        'clmZoneID
        '
        Me.clmZoneID.HeaderText = "Zone ID"
        Me.clmZoneID.Name = "clmZoneID"
        Me.clmZoneID.Visible = False
        '
        'MotionActualSize
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(893, 661)
        Me.Controls.Add(Me.scMain)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.Name = "MotionActualSize"
        Me.Text = "Motion Zone Configuration"
        Me.pnlImage.ResumeLayout(False)
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgMotionZones, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scMain.Panel1.ResumeLayout(False)
        Me.scMain.Panel2.ResumeLayout(False)
        CType(Me.scMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents pnlImage As System.Windows.Forms.Panel
    Friend WithEvents picImage As System.Windows.Forms.PictureBox
    Friend WithEvents dgMotionZones As System.Windows.Forms.DataGridView
    Friend WithEvents scMain As System.Windows.Forms.SplitContainer
    Friend WithEvents btnClearAll As System.Windows.Forms.Button
    Friend WithEvents btnProperties As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents clmName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmX As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmY As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmWidth As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmHeight As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmEvent As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmSensitivity As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmZoneID As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
