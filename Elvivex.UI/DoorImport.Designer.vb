<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DoorImport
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DoorImport))
        DataGridViewCellStyle3 = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle4 = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgAvailDoors = New System.Windows.Forms.DataGridView()
        Me.clmDeviceAddressID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDescription = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmServer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmCamera = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmServerID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmCameraID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgImportedDoors = New System.Windows.Forms.DataGridView()
        Me.clmDeviceAddressID_i = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDescription_i = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmServer_i = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmCamera_i = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmServerID_i = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmCameraID_i = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnImport = New System.Windows.Forms.Button()
        Me.grpAvailDoors = New System.Windows.Forms.GroupBox()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.grpImportedDoors = New System.Windows.Forms.GroupBox()
        Me.btnSync = New System.Windows.Forms.Button()
        Me.btnDeleteAllDoors = New System.Windows.Forms.Button()
        Me.btnProperties = New System.Windows.Forms.Button()
        Me.btnDeleteDoor = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.btnSelectAll = New System.Windows.Forms.Button()
        CType(Me.dgAvailDoors, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgImportedDoors, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpAvailDoors.SuspendLayout()
        Me.grpImportedDoors.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgAvailDoors
        '
        Me.dgAvailDoors.AllowUserToAddRows = False
        Me.dgAvailDoors.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(247, Byte), Integer))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(148, Byte), Integer), CType(CType(160, Byte), Integer))
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(225, Byte), Integer))
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.dgAvailDoors.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgAvailDoors.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgAvailDoors.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmDeviceAddressID, Me.clmDescription, Me.clmServer, Me.clmCamera, Me.clmServerID, Me.clmCameraID})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(225, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgAvailDoors.DefaultCellStyle = DataGridViewCellStyle2
        resources.ApplyResources(Me.dgAvailDoors, "dgAvailDoors")
        Me.dgAvailDoors.Name = "dgAvailDoors"
        Me.dgAvailDoors.ReadOnly = True
        Me.dgAvailDoors.RowHeadersVisible = False
        Me.dgAvailDoors.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'clmDeviceAddressID
        '
        Me.clmDeviceAddressID.FillWeight = 120.0!
        resources.ApplyResources(Me.clmDeviceAddressID, "clmDeviceAddressID")
        Me.clmDeviceAddressID.Name = "clmDeviceAddressID"
        Me.clmDeviceAddressID.ReadOnly = True
        '
        'clmDescription
        '
        Me.clmDescription.FillWeight = 125.0!
        resources.ApplyResources(Me.clmDescription, "clmDescription")
        Me.clmDescription.Name = "clmDescription"
        Me.clmDescription.ReadOnly = True
        '
        'clmServer
        '
        Me.clmServer.FillWeight = 112.0!
        resources.ApplyResources(Me.clmServer, "clmServer")
        Me.clmServer.Name = "clmServer"
        Me.clmServer.ReadOnly = True
        '
        'clmCamera
        '
        Me.clmCamera.FillWeight = 105.0!
        resources.ApplyResources(Me.clmCamera, "clmCamera")
        Me.clmCamera.Name = "clmCamera"
        Me.clmCamera.ReadOnly = True
        '
        'clmServerID
        '
        resources.ApplyResources(Me.clmServerID, "clmServerID")
        Me.clmServerID.Name = "clmServerID"
        Me.clmServerID.ReadOnly = True
        '
        'clmCameraID
        '
        resources.ApplyResources(Me.clmCameraID, "clmCameraID")
        Me.clmCameraID.Name = "clmCameraID"
        Me.clmCameraID.ReadOnly = True
        '
        'dgImportedDoors
        '
        Me.dgImportedDoors.AllowUserToAddRows = False
        Me.dgImportedDoors.AllowUserToDeleteRows = False
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(247, Byte), Integer))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(148, Byte), Integer), CType(CType(160, Byte), Integer))
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(225, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.dgImportedDoors.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgImportedDoors.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgImportedDoors.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmDeviceAddressID_i, Me.clmDescription_i, Me.clmServer_i, Me.clmCamera_i, Me.clmServerID_i, Me.clmCameraID_i})
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(225, Byte), Integer))
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgImportedDoors.DefaultCellStyle = DataGridViewCellStyle4
        resources.ApplyResources(Me.dgImportedDoors, "dgImportedDoors")
        Me.dgImportedDoors.MultiSelect = False
        Me.dgImportedDoors.Name = "dgImportedDoors"
        Me.dgImportedDoors.ReadOnly = True
        Me.dgImportedDoors.RowHeadersVisible = False
        Me.dgImportedDoors.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'clmDeviceAddressID_i
        '
        Me.clmDeviceAddressID_i.FillWeight = 120.0!
        resources.ApplyResources(Me.clmDeviceAddressID_i, "clmDeviceAddressID_i")
        Me.clmDeviceAddressID_i.Name = "clmDeviceAddressID_i"
        Me.clmDeviceAddressID_i.ReadOnly = True
        '
        'clmDescription_i
        '
        Me.clmDescription_i.FillWeight = 125.0!
        resources.ApplyResources(Me.clmDescription_i, "clmDescription_i")
        Me.clmDescription_i.Name = "clmDescription_i"
        Me.clmDescription_i.ReadOnly = True
        '
        'clmServer_i
        '
        Me.clmServer_i.FillWeight = 105.0!
        resources.ApplyResources(Me.clmServer_i, "clmServer_i")
        Me.clmServer_i.Name = "clmServer_i"
        Me.clmServer_i.ReadOnly = True
        '
        'clmCamera_i
        '
        Me.clmCamera_i.FillWeight = 105.0!
        resources.ApplyResources(Me.clmCamera_i, "clmCamera_i")
        Me.clmCamera_i.Name = "clmCamera_i"
        Me.clmCamera_i.ReadOnly = True
        '
        'clmServerID_i
        '
        resources.ApplyResources(Me.clmServerID_i, "clmServerID_i")
        Me.clmServerID_i.Name = "clmServerID_i"
        Me.clmServerID_i.ReadOnly = True
        '
        'clmCameraID_i
        '
        resources.ApplyResources(Me.clmCameraID_i, "clmCameraID_i")
        Me.clmCameraID_i.Name = "clmCameraID_i"
        Me.clmCameraID_i.ReadOnly = True
        '
        'btnImport
        '
        resources.ApplyResources(Me.btnImport, "btnImport")
        Me.btnImport.Name = "btnImport"
        Me.btnImport.UseVisualStyleBackColor = True
        '
        'grpAvailDoors
        '
        Me.grpAvailDoors.Controls.Add(Me.dgAvailDoors)
        Me.grpAvailDoors.Controls.Add(Me.Panel4)
        resources.ApplyResources(Me.grpAvailDoors, "grpAvailDoors")
        Me.grpAvailDoors.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.grpAvailDoors.Name = "grpAvailDoors"
        Me.grpAvailDoors.TabStop = False
        '
        'btnRefresh
        '
        resources.ApplyResources(Me.btnRefresh, "btnRefresh")
        Me.btnRefresh.ForeColor = System.Drawing.Color.Black
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'grpImportedDoors
        '
        Me.grpImportedDoors.Controls.Add(Me.dgImportedDoors)
        Me.grpImportedDoors.Controls.Add(Me.Panel5)
        resources.ApplyResources(Me.grpImportedDoors, "grpImportedDoors")
        Me.grpImportedDoors.ForeColor = System.Drawing.SystemColors.WindowText
        Me.grpImportedDoors.Name = "grpImportedDoors"
        Me.grpImportedDoors.TabStop = False
        '
        'btnSync
        '
        resources.ApplyResources(Me.btnSync, "btnSync")
        Me.btnSync.Name = "btnSync"
        Me.btnSync.UseVisualStyleBackColor = True
        '
        'btnDeleteAllDoors
        '
        resources.ApplyResources(Me.btnDeleteAllDoors, "btnDeleteAllDoors")
        Me.btnDeleteAllDoors.Name = "btnDeleteAllDoors"
        Me.btnDeleteAllDoors.UseVisualStyleBackColor = True
        '
        'btnProperties
        '
        resources.ApplyResources(Me.btnProperties, "btnProperties")
        Me.btnProperties.Name = "btnProperties"
        Me.btnProperties.UseVisualStyleBackColor = True
        '
        'btnDeleteDoor
        '
        resources.ApplyResources(Me.btnDeleteDoor, "btnDeleteDoor")
        Me.btnDeleteDoor.Name = "btnDeleteDoor"
        Me.btnDeleteDoor.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnImport)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.grpImportedDoors)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.btnClose)
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Name = "Panel3"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.btnSelectAll)
        Me.Panel4.Controls.Add(Me.btnRefresh)
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.Name = "Panel4"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.btnSync)
        Me.Panel5.Controls.Add(Me.btnDeleteDoor)
        Me.Panel5.Controls.Add(Me.btnDeleteAllDoors)
        Me.Panel5.Controls.Add(Me.btnProperties)
        resources.ApplyResources(Me.Panel5, "Panel5")
        Me.Panel5.Name = "Panel5"
        '
        'btnSelectAll
        '
        resources.ApplyResources(Me.btnSelectAll, "btnSelectAll")
        Me.btnSelectAll.ForeColor = System.Drawing.Color.Black
        Me.btnSelectAll.Name = "btnSelectAll"
        Me.btnSelectAll.UseVisualStyleBackColor = True
        '
        'DoorImport
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.grpAvailDoors)
        Me.Controls.Add(Me.Panel3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DoorImport"
        CType(Me.dgAvailDoors, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgImportedDoors, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpAvailDoors.ResumeLayout(False)
        Me.grpImportedDoors.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgAvailDoors As System.Windows.Forms.DataGridView
    Friend WithEvents dgImportedDoors As System.Windows.Forms.DataGridView
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents grpAvailDoors As System.Windows.Forms.GroupBox
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents grpImportedDoors As System.Windows.Forms.GroupBox
    Friend WithEvents btnDeleteAllDoors As System.Windows.Forms.Button
    Friend WithEvents btnProperties As System.Windows.Forms.Button
    Friend WithEvents btnDeleteDoor As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents clmDeviceAddressID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmDescription As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmServer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmCamera As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmServerID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmCameraID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmDeviceAddressID_i As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmDescription_i As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmServer_i As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmCamera_i As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmServerID_i As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmCameraID_i As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnSync As System.Windows.Forms.Button
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents btnSelectAll As System.Windows.Forms.Button
End Class
