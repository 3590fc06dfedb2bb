<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FacilityMapOverview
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FacilityMapOverview))
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.cboServers = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dgFaciltyMaps = New System.Windows.Forms.DataGridView()
        Me.clmMapName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmServer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDefault = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmMapID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmnuMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuAddNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnRename = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnModify = New System.Windows.Forms.Button()
        Me.lblSecurity = New System.Windows.Forms.Label()
        CType(Me.dgFaciltyMaps, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmnuMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnNew
        '
        resources.ApplyResources(Me.btnNew, "btnNew")
        Me.btnNew.Name = "btnNew"
        Me.btnNew.UseVisualStyleBackColor = True
        '
        'cboServers
        '
        Me.cboServers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboServers.FormattingEnabled = True
        resources.ApplyResources(Me.cboServers, "cboServers")
        Me.cboServers.Name = "cboServers"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'dgFaciltyMaps
        '
        Me.dgFaciltyMaps.AllowUserToAddRows = False
        Me.dgFaciltyMaps.AllowUserToDeleteRows = False
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(247, Byte), Integer))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.dgFaciltyMaps.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgFaciltyMaps.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.dgFaciltyMaps.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgFaciltyMaps.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmMapName, Me.clmServer, Me.clmDefault, Me.clmMapID})
        Me.dgFaciltyMaps.ContextMenuStrip = Me.cmnuMenu
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgFaciltyMaps.DefaultCellStyle = DataGridViewCellStyle4
        Me.dgFaciltyMaps.GridColor = System.Drawing.Color.White
        resources.ApplyResources(Me.dgFaciltyMaps, "dgFaciltyMaps")
        Me.dgFaciltyMaps.MultiSelect = False
        Me.dgFaciltyMaps.Name = "dgFaciltyMaps"
        Me.dgFaciltyMaps.ReadOnly = True
        Me.dgFaciltyMaps.RowHeadersVisible = False
        Me.dgFaciltyMaps.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'clmMapName
        '
        Me.clmMapName.FillWeight = 120.0!
        resources.ApplyResources(Me.clmMapName, "clmMapName")
        Me.clmMapName.Name = "clmMapName"
        Me.clmMapName.ReadOnly = True
        '
        'clmServer
        '
        resources.ApplyResources(Me.clmServer, "clmServer")
        Me.clmServer.Name = "clmServer"
        Me.clmServer.ReadOnly = True
        '
        'clmDefault
        '
        resources.ApplyResources(Me.clmDefault, "clmDefault")
        Me.clmDefault.Name = "clmDefault"
        Me.clmDefault.ReadOnly = True
        '
        'clmMapID
        '
        resources.ApplyResources(Me.clmMapID, "clmMapID")
        Me.clmMapID.Name = "clmMapID"
        Me.clmMapID.ReadOnly = True
        '
        'cmnuMenu
        '
        Me.cmnuMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAddNew, Me.mnuDelete, Me.ToolStripSeparator1, Me.mnuProperties})
        Me.cmnuMenu.Name = "cmnuMenu"
        resources.ApplyResources(Me.cmnuMenu, "cmnuMenu")
        '
        'mnuAddNew
        '
        Me.mnuAddNew.Name = "mnuAddNew"
        resources.ApplyResources(Me.mnuAddNew, "mnuAddNew")
        '
        'mnuDelete
        '
        Me.mnuDelete.Name = "mnuDelete"
        resources.ApplyResources(Me.mnuDelete, "mnuDelete")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'mnuProperties
        '
        Me.mnuProperties.Name = "mnuProperties"
        resources.ApplyResources(Me.mnuProperties, "mnuProperties")
        '
        'btnRename
        '
        resources.ApplyResources(Me.btnRename, "btnRename")
        Me.btnRename.Name = "btnRename"
        Me.btnRename.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnModify
        '
        resources.ApplyResources(Me.btnModify, "btnModify")
        Me.btnModify.Name = "btnModify"
        Me.btnModify.UseVisualStyleBackColor = True
        '
        'lblSecurity
        '
        resources.ApplyResources(Me.lblSecurity, "lblSecurity")
        Me.lblSecurity.Name = "lblSecurity"
        '
        'FacilityMapOverview
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblSecurity)
        Me.Controls.Add(Me.btnRename)
        Me.Controls.Add(Me.btnModify)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.dgFaciltyMaps)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboServers)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnNew)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FacilityMapOverview"
        CType(Me.dgFaciltyMaps, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmnuMenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents cboServers As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dgFaciltyMaps As System.Windows.Forms.DataGridView
    Friend WithEvents btnRename As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnModify As System.Windows.Forms.Button
    Friend WithEvents cmnuMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuAddNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblSecurity As System.Windows.Forms.Label
    Friend WithEvents clmMapName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmServer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmDefault As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmMapID As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
