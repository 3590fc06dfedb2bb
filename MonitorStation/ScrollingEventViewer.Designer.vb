<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScrollingEventViewer
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
    Friend WithEvents dgEvents As System.Windows.Forms.DataGridView

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle24 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgEvents = New System.Windows.Forms.DataGridView()
        Me.clmTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmEvent = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmCamera = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDescription = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tmrUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.cmnuConfig = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuFilterSettings = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.dgEvents, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmnuConfig.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgEvents
        '
        Me.dgEvents.AllowUserToAddRows = False
        Me.dgEvents.AllowUserToDeleteRows = False
        DataGridViewCellStyle21.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(247, Byte), Integer))
        DataGridViewCellStyle21.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle21.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle21.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.dgEvents.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle21
        Me.dgEvents.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgEvents.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle22.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(214, Byte), Integer))
        DataGridViewCellStyle22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle22.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle22.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle22.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle22.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgEvents.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle22
        Me.dgEvents.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmTime, Me.clmEvent, Me.clmCamera, Me.clmDescription, Me.clmID})
        DataGridViewCellStyle23.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle23.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        DataGridViewCellStyle23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle23.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle23.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle23.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        DataGridViewCellStyle23.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgEvents.DefaultCellStyle = DataGridViewCellStyle23
        Me.dgEvents.GridColor = System.Drawing.Color.White
        Me.dgEvents.Location = New System.Drawing.Point(0, 3)
        Me.dgEvents.MultiSelect = False
        Me.dgEvents.Name = "dgEvents"
        Me.dgEvents.ReadOnly = True
        Me.dgEvents.RowHeadersVisible = False
        DataGridViewCellStyle24.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        DataGridViewCellStyle24.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle24.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle24.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.dgEvents.RowsDefaultCellStyle = DataGridViewCellStyle24
        Me.dgEvents.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgEvents.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgEvents.Size = New System.Drawing.Size(966, 144)
        Me.dgEvents.TabIndex = 1
        '
        'clmTime
        '
        Me.clmTime.HeaderText = "Time Occured"
        Me.clmTime.Name = "clmTime"
        Me.clmTime.ReadOnly = True
        '
        'clmEvent
        '
        Me.clmEvent.HeaderText = "Event Type"
        Me.clmEvent.Name = "clmEvent"
        Me.clmEvent.ReadOnly = True
        Me.clmEvent.Width = 175
        '
        'clmCamera
        '
        Me.clmCamera.FillWeight = 200.0!
        Me.clmCamera.HeaderText = "Camera"
        Me.clmCamera.Name = "clmCamera"
        Me.clmCamera.ReadOnly = True
        Me.clmCamera.Width = 200
        '
        'clmDescription
        '
        Me.clmDescription.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.clmDescription.FillWeight = 300.0!
        Me.clmDescription.HeaderText = "Description"
        Me.clmDescription.Name = "clmDescription"
        Me.clmDescription.ReadOnly = True
        Me.clmDescription.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'clmID
        '
        Me.clmID.HeaderText = "SID"
        Me.clmID.Name = "clmID"
        Me.clmID.ReadOnly = True
        Me.clmID.Visible = False
        Me.clmID.Width = 120
        '
        'tmrUpdate
        '
        '
        'cmnuConfig
        '
        Me.cmnuConfig.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuFilterSettings})
        Me.cmnuConfig.Name = "cmnuConfig"
        Me.cmnuConfig.Size = New System.Drawing.Size(153, 48)
        '
        'cmnuFilterSettings
        '
        Me.cmnuFilterSettings.Name = "cmnuFilterSettings"
        Me.cmnuFilterSettings.Size = New System.Drawing.Size(152, 22)
        Me.cmnuFilterSettings.Text = "Filter Settings"
        '
        'ScrollingEventViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.dgEvents)
        Me.Name = "ScrollingEventViewer"
        Me.Size = New System.Drawing.Size(969, 150)
        CType(Me.dgEvents, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmnuConfig.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tmrUpdate As System.Windows.Forms.Timer
    Friend WithEvents clmTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmEvent As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmCamera As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmDescription As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cmnuConfig As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuFilterSettings As System.Windows.Forms.ToolStripMenuItem

End Class
