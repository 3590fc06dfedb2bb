<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LicensePlateRecognition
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
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle24 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle25 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tabSetup = New System.Windows.Forms.TabPage()
        Me.btnModifyLpr = New System.Windows.Forms.Button()
        Me.btnAddLpr = New System.Windows.Forms.Button()
        Me.btnRemoveLpr = New System.Windows.Forms.Button()
        Me.dgCameras = New System.Windows.Forms.DataGridView()
        Me.clmCamera = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmServer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmPluginID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tabGroups = New System.Windows.Forms.TabPage()
        Me.cboServers = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnProperties = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.dgGroups = New System.Windows.Forms.DataGridView()
        Me.clmCustomers = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDescription = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tabLicenses = New System.Windows.Forms.TabPage()
        Me.btnLicenseProperty = New System.Windows.Forms.Button()
        Me.lblConfigureGroups = New System.Windows.Forms.Label()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnManualAdd = New System.Windows.Forms.Button()
        Me.dgLicenses = New System.Windows.Forms.DataGridView()
        Me.clmLicense = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboGroups = New System.Windows.Forms.ComboBox()
        Me.tabMain.SuspendLayout()
        Me.tabSetup.SuspendLayout()
        CType(Me.dgCameras, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabGroups.SuspendLayout()
        CType(Me.dgGroups, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabLicenses.SuspendLayout()
        CType(Me.dgLicenses, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(682, 507)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(601, 507)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 1
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'tabMain
        '
        Me.tabMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabMain.Controls.Add(Me.tabSetup)
        Me.tabMain.Controls.Add(Me.tabGroups)
        Me.tabMain.Controls.Add(Me.tabLicenses)
        Me.tabMain.Location = New System.Drawing.Point(12, 12)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(745, 489)
        Me.tabMain.TabIndex = 2
        '
        'tabSetup
        '
        Me.tabSetup.Controls.Add(Me.btnModifyLpr)
        Me.tabSetup.Controls.Add(Me.btnAddLpr)
        Me.tabSetup.Controls.Add(Me.btnRemoveLpr)
        Me.tabSetup.Controls.Add(Me.dgCameras)
        Me.tabSetup.Location = New System.Drawing.Point(4, 22)
        Me.tabSetup.Name = "tabSetup"
        Me.tabSetup.Size = New System.Drawing.Size(737, 463)
        Me.tabSetup.TabIndex = 2
        Me.tabSetup.Text = "Setup and Configuration"
        Me.tabSetup.UseVisualStyleBackColor = True
        '
        'btnModifyLpr
        '
        Me.btnModifyLpr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnModifyLpr.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnModifyLpr.Location = New System.Drawing.Point(649, 89)
        Me.btnModifyLpr.Name = "btnModifyLpr"
        Me.btnModifyLpr.Size = New System.Drawing.Size(75, 23)
        Me.btnModifyLpr.TabIndex = 8
        Me.btnModifyLpr.Text = "Properties"
        Me.btnModifyLpr.UseVisualStyleBackColor = True
        '
        'btnAddLpr
        '
        Me.btnAddLpr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddLpr.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnAddLpr.Location = New System.Drawing.Point(649, 31)
        Me.btnAddLpr.Name = "btnAddLpr"
        Me.btnAddLpr.Size = New System.Drawing.Size(75, 23)
        Me.btnAddLpr.TabIndex = 6
        Me.btnAddLpr.Text = "Add New"
        Me.btnAddLpr.UseVisualStyleBackColor = True
        '
        'btnRemoveLpr
        '
        Me.btnRemoveLpr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveLpr.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnRemoveLpr.Location = New System.Drawing.Point(649, 60)
        Me.btnRemoveLpr.Name = "btnRemoveLpr"
        Me.btnRemoveLpr.Size = New System.Drawing.Size(75, 23)
        Me.btnRemoveLpr.TabIndex = 7
        Me.btnRemoveLpr.Text = "Remove"
        Me.btnRemoveLpr.UseVisualStyleBackColor = True
        '
        'dgCameras
        '
        Me.dgCameras.AllowUserToAddRows = False
        Me.dgCameras.AllowUserToDeleteRows = False
        DataGridViewCellStyle18.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(247, Byte), Integer))
        DataGridViewCellStyle18.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle18.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle18.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.dgCameras.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle18
        Me.dgCameras.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgCameras.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle19.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(214, Byte), Integer))
        DataGridViewCellStyle19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle19.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle19.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle19.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(254, Byte), Integer), CType(CType(254, Byte), Integer))
        DataGridViewCellStyle19.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgCameras.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle19
        Me.dgCameras.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmCamera, Me.clmServer, Me.clmPluginID})
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle20.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        DataGridViewCellStyle20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle20.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle20.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle20.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        DataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgCameras.DefaultCellStyle = DataGridViewCellStyle20
        Me.dgCameras.GridColor = System.Drawing.Color.White
        Me.dgCameras.Location = New System.Drawing.Point(23, 31)
        Me.dgCameras.MultiSelect = False
        Me.dgCameras.Name = "dgCameras"
        Me.dgCameras.ReadOnly = True
        Me.dgCameras.RowHeadersVisible = False
        DataGridViewCellStyle21.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        DataGridViewCellStyle21.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle21.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle21.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.dgCameras.RowsDefaultCellStyle = DataGridViewCellStyle21
        Me.dgCameras.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgCameras.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgCameras.Size = New System.Drawing.Size(620, 411)
        Me.dgCameras.TabIndex = 3
        '
        'clmCamera
        '
        Me.clmCamera.HeaderText = "Camera"
        Me.clmCamera.Name = "clmCamera"
        Me.clmCamera.ReadOnly = True
        Me.clmCamera.Width = 250
        '
        'clmServer
        '
        Me.clmServer.HeaderText = "Server"
        Me.clmServer.Name = "clmServer"
        Me.clmServer.ReadOnly = True
        Me.clmServer.Width = 250
        '
        'clmPluginID
        '
        Me.clmPluginID.HeaderText = "ID"
        Me.clmPluginID.Name = "clmPluginID"
        Me.clmPluginID.ReadOnly = True
        Me.clmPluginID.Visible = False
        '
        'tabGroups
        '
        Me.tabGroups.Controls.Add(Me.cboServers)
        Me.tabGroups.Controls.Add(Me.Label3)
        Me.tabGroups.Controls.Add(Me.btnProperties)
        Me.tabGroups.Controls.Add(Me.btnAdd)
        Me.tabGroups.Controls.Add(Me.btnRemove)
        Me.tabGroups.Controls.Add(Me.dgGroups)
        Me.tabGroups.Controls.Add(Me.Label1)
        Me.tabGroups.Location = New System.Drawing.Point(4, 22)
        Me.tabGroups.Name = "tabGroups"
        Me.tabGroups.Padding = New System.Windows.Forms.Padding(3)
        Me.tabGroups.Size = New System.Drawing.Size(737, 463)
        Me.tabGroups.TabIndex = 0
        Me.tabGroups.Text = "License Plate Groups"
        Me.tabGroups.UseVisualStyleBackColor = True
        '
        'cboServers
        '
        Me.cboServers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboServers.FormattingEnabled = True
        Me.cboServers.Location = New System.Drawing.Point(97, 14)
        Me.cboServers.Name = "cboServers"
        Me.cboServers.Size = New System.Drawing.Size(183, 21)
        Me.cboServers.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(28, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Host Server"
        '
        'btnProperties
        '
        Me.btnProperties.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnProperties.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnProperties.Location = New System.Drawing.Point(656, 124)
        Me.btnProperties.Name = "btnProperties"
        Me.btnProperties.Size = New System.Drawing.Size(75, 23)
        Me.btnProperties.TabIndex = 6
        Me.btnProperties.Text = "Properties"
        Me.btnProperties.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnAdd.Location = New System.Drawing.Point(656, 95)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(75, 23)
        Me.btnAdd.TabIndex = 5
        Me.btnAdd.Text = "Add"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'btnRemove
        '
        Me.btnRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemove.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnRemove.Location = New System.Drawing.Point(656, 153)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(75, 23)
        Me.btnRemove.TabIndex = 7
        Me.btnRemove.Text = "Remove"
        Me.btnRemove.UseVisualStyleBackColor = True
        '
        'dgGroups
        '
        Me.dgGroups.AllowUserToAddRows = False
        Me.dgGroups.AllowUserToDeleteRows = False
        DataGridViewCellStyle22.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(247, Byte), Integer))
        DataGridViewCellStyle22.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle22.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle22.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.dgGroups.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle22
        Me.dgGroups.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgGroups.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.dgGroups.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgGroups.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmCustomers, Me.clmDescription, Me.clmID})
        DataGridViewCellStyle23.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle23.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        DataGridViewCellStyle23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle23.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle23.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle23.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        DataGridViewCellStyle23.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgGroups.DefaultCellStyle = DataGridViewCellStyle23
        Me.dgGroups.GridColor = System.Drawing.Color.White
        Me.dgGroups.Location = New System.Drawing.Point(31, 95)
        Me.dgGroups.Name = "dgGroups"
        Me.dgGroups.RowHeadersVisible = False
        Me.dgGroups.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgGroups.Size = New System.Drawing.Size(619, 353)
        Me.dgGroups.TabIndex = 2
        '
        'clmCustomers
        '
        Me.clmCustomers.HeaderText = "Group Name"
        Me.clmCustomers.Name = "clmCustomers"
        Me.clmCustomers.ReadOnly = True
        Me.clmCustomers.Width = 175
        '
        'clmDescription
        '
        Me.clmDescription.FillWeight = 200.0!
        Me.clmDescription.HeaderText = "Description"
        Me.clmDescription.Name = "clmDescription"
        Me.clmDescription.ReadOnly = True
        Me.clmDescription.Width = 275
        '
        'clmID
        '
        Me.clmID.HeaderText = "clmID"
        Me.clmID.Name = "clmID"
        Me.clmID.Visible = False
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(28, 52)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(686, 40)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "License Plate Groups allow you to be able to organize groups of license plates. " & _
            " When the lists are created, then actions can be performed based off of the pred" & _
            "efined conditions."
        '
        'tabLicenses
        '
        Me.tabLicenses.Controls.Add(Me.btnLicenseProperty)
        Me.tabLicenses.Controls.Add(Me.lblConfigureGroups)
        Me.tabLicenses.Controls.Add(Me.btnDelete)
        Me.tabLicenses.Controls.Add(Me.btnManualAdd)
        Me.tabLicenses.Controls.Add(Me.dgLicenses)
        Me.tabLicenses.Controls.Add(Me.Label2)
        Me.tabLicenses.Controls.Add(Me.cboGroups)
        Me.tabLicenses.Location = New System.Drawing.Point(4, 22)
        Me.tabLicenses.Name = "tabLicenses"
        Me.tabLicenses.Padding = New System.Windows.Forms.Padding(3)
        Me.tabLicenses.Size = New System.Drawing.Size(737, 463)
        Me.tabLicenses.TabIndex = 1
        Me.tabLicenses.Text = "License Plates"
        Me.tabLicenses.UseVisualStyleBackColor = True
        '
        'btnLicenseProperty
        '
        Me.btnLicenseProperty.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLicenseProperty.Location = New System.Drawing.Point(656, 92)
        Me.btnLicenseProperty.Name = "btnLicenseProperty"
        Me.btnLicenseProperty.Size = New System.Drawing.Size(75, 23)
        Me.btnLicenseProperty.TabIndex = 7
        Me.btnLicenseProperty.Text = "Properties"
        Me.btnLicenseProperty.UseVisualStyleBackColor = True
        '
        'lblConfigureGroups
        '
        Me.lblConfigureGroups.AutoSize = True
        Me.lblConfigureGroups.Location = New System.Drawing.Point(25, 47)
        Me.lblConfigureGroups.Name = "lblConfigureGroups"
        Me.lblConfigureGroups.Size = New System.Drawing.Size(643, 13)
        Me.lblConfigureGroups.TabIndex = 6
        Me.lblConfigureGroups.Text = "Currently there are no License Plate Groups Configured.    First create the License" & _
            " Plate Groups, then add the individual License Plates."
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.Location = New System.Drawing.Point(656, 121)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(75, 23)
        Me.btnDelete.TabIndex = 5
        Me.btnDelete.Text = "Remove"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnManualAdd
        '
        Me.btnManualAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnManualAdd.Location = New System.Drawing.Point(656, 63)
        Me.btnManualAdd.Name = "btnManualAdd"
        Me.btnManualAdd.Size = New System.Drawing.Size(75, 23)
        Me.btnManualAdd.TabIndex = 3
        Me.btnManualAdd.Text = "Manual Add"
        Me.btnManualAdd.UseVisualStyleBackColor = True
        '
        'dgLicenses
        '
        Me.dgLicenses.AllowUserToAddRows = False
        Me.dgLicenses.AllowUserToDeleteRows = False
        DataGridViewCellStyle24.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(247, Byte), Integer))
        DataGridViewCellStyle24.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle24.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle24.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.dgLicenses.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle24
        Me.dgLicenses.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgLicenses.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.dgLicenses.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLicenses.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmLicense, Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2})
        DataGridViewCellStyle25.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle25.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        DataGridViewCellStyle25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle25.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle25.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle25.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        DataGridViewCellStyle25.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgLicenses.DefaultCellStyle = DataGridViewCellStyle25
        Me.dgLicenses.GridColor = System.Drawing.Color.White
        Me.dgLicenses.Location = New System.Drawing.Point(28, 63)
        Me.dgLicenses.Name = "dgLicenses"
        Me.dgLicenses.RowHeadersVisible = False
        Me.dgLicenses.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgLicenses.Size = New System.Drawing.Size(622, 387)
        Me.dgLicenses.TabIndex = 2
        '
        'clmLicense
        '
        Me.clmLicense.FillWeight = 200.0!
        Me.clmLicense.HeaderText = "License"
        Me.clmLicense.Name = "clmLicense"
        Me.clmLicense.ReadOnly = True
        Me.clmLicense.Width = 275
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Group Name"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Width = 175
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "clmID"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(32, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(36, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Group"
        '
        'cboGroups
        '
        Me.cboGroups.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGroups.FormattingEnabled = True
        Me.cboGroups.Location = New System.Drawing.Point(77, 25)
        Me.cboGroups.Name = "cboGroups"
        Me.cboGroups.Size = New System.Drawing.Size(224, 21)
        Me.cboGroups.TabIndex = 0
        '
        'LicensePlateRecognition
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(769, 542)
        Me.Controls.Add(Me.tabMain)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.Name = "LicensePlateRecognition"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "License Plate Recognition"
        Me.tabMain.ResumeLayout(False)
        Me.tabSetup.ResumeLayout(False)
        CType(Me.dgCameras, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabGroups.ResumeLayout(False)
        Me.tabGroups.PerformLayout()
        CType(Me.dgGroups, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabLicenses.ResumeLayout(False)
        Me.tabLicenses.PerformLayout()
        CType(Me.dgLicenses, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents tabGroups As System.Windows.Forms.TabPage
    Friend WithEvents tabLicenses As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dgGroups As System.Windows.Forms.DataGridView
    Friend WithEvents btnProperties As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents clmCustomers As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmDescription As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboGroups As System.Windows.Forms.ComboBox
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnManualAdd As System.Windows.Forms.Button
    Friend WithEvents dgLicenses As System.Windows.Forms.DataGridView
    Friend WithEvents cboServers As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tabSetup As System.Windows.Forms.TabPage
    Friend WithEvents dgCameras As System.Windows.Forms.DataGridView
    Friend WithEvents btnModifyLpr As System.Windows.Forms.Button
    Friend WithEvents btnAddLpr As System.Windows.Forms.Button
    Friend WithEvents btnRemoveLpr As System.Windows.Forms.Button
    Friend WithEvents clmCamera As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmServer As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmPluginID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents lblConfigureGroups As System.Windows.Forms.Label
    Friend WithEvents clmLicense As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnLicenseProperty As System.Windows.Forms.Button
End Class
