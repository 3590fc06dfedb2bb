<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConnectionProfileOverview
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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.tvProfiles = New System.Windows.Forms.TreeView()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dgProfile = New System.Windows.Forms.DataGridView()
        Me.clmServerName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmIPAddress = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmCommandPort = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmDataPort = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmServerId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnAddServer = New System.Windows.Forms.Button()
        Me.btnRemoveServer = New System.Windows.Forms.Button()
        Me.btnModify = New System.Windows.Forms.Button()
        Me.btnAddProfile = New System.Windows.Forms.Button()
        Me.btnRename = New System.Windows.Forms.Button()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.tmrGeneral = New System.Windows.Forms.Timer(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        CType(Me.dgProfile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tvProfiles
        '
        Me.tvProfiles.HideSelection = False
        Me.tvProfiles.Location = New System.Drawing.Point(15, 25)
        Me.tvProfiles.Name = "tvProfiles"
        Me.tvProfiles.Size = New System.Drawing.Size(265, 95)
        Me.tvProfiles.TabIndex = 25
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(214, 13)
        Me.Label3.TabIndex = 26
        Me.Label3.Text = "Host Server and Known Connection Profiles"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 126)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(71, 13)
        Me.Label4.TabIndex = 27
        Me.Label4.Text = "Profile Details"
        '
        'dgProfile
        '
        Me.dgProfile.AllowUserToAddRows = False
        Me.dgProfile.AllowUserToDeleteRows = False
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(247, Byte), Integer))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.dgProfile.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgProfile.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.dgProfile.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgProfile.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgProfile.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmServerName, Me.clmIPAddress, Me.clmCommandPort, Me.clmDataPort, Me.clmServerId})
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgProfile.DefaultCellStyle = DataGridViewCellStyle4
        Me.dgProfile.GridColor = System.Drawing.Color.White
        Me.dgProfile.Location = New System.Drawing.Point(15, 142)
        Me.dgProfile.Name = "dgProfile"
        Me.dgProfile.RowHeadersVisible = False
        Me.dgProfile.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgProfile.Size = New System.Drawing.Size(508, 198)
        Me.dgProfile.TabIndex = 28
        '
        'clmServerName
        '
        Me.clmServerName.HeaderText = "Server Name"
        Me.clmServerName.Name = "clmServerName"
        Me.clmServerName.Width = 180
        '
        'clmIPAddress
        '
        Me.clmIPAddress.HeaderText = "IP Address"
        Me.clmIPAddress.Name = "clmIPAddress"
        Me.clmIPAddress.Width = 120
        '
        'clmCommandPort
        '
        Me.clmCommandPort.HeaderText = "Command Port"
        Me.clmCommandPort.Name = "clmCommandPort"
        '
        'clmDataPort
        '
        Me.clmDataPort.HeaderText = "Data Port"
        Me.clmDataPort.Name = "clmDataPort"
        Me.clmDataPort.Width = 76
        '
        'clmServerId
        '
        Me.clmServerId.HeaderText = "ServerID"
        Me.clmServerId.Name = "clmServerId"
        Me.clmServerId.Visible = False
        '
        'btnAddServer
        '
        Me.btnAddServer.Enabled = False
        Me.btnAddServer.Location = New System.Drawing.Point(529, 142)
        Me.btnAddServer.Name = "btnAddServer"
        Me.btnAddServer.Size = New System.Drawing.Size(75, 23)
        Me.btnAddServer.TabIndex = 29
        Me.btnAddServer.Text = "Add Server"
        Me.btnAddServer.UseVisualStyleBackColor = True
        '
        'btnRemoveServer
        '
        Me.btnRemoveServer.Enabled = False
        Me.btnRemoveServer.Location = New System.Drawing.Point(529, 171)
        Me.btnRemoveServer.Name = "btnRemoveServer"
        Me.btnRemoveServer.Size = New System.Drawing.Size(75, 23)
        Me.btnRemoveServer.TabIndex = 30
        Me.btnRemoveServer.Text = "Remove"
        Me.btnRemoveServer.UseVisualStyleBackColor = True
        '
        'btnModify
        '
        Me.btnModify.Enabled = False
        Me.btnModify.Location = New System.Drawing.Point(529, 200)
        Me.btnModify.Name = "btnModify"
        Me.btnModify.Size = New System.Drawing.Size(75, 23)
        Me.btnModify.TabIndex = 31
        Me.btnModify.Text = "Properties"
        Me.btnModify.UseVisualStyleBackColor = True
        '
        'btnAddProfile
        '
        Me.btnAddProfile.Enabled = False
        Me.btnAddProfile.Location = New System.Drawing.Point(286, 25)
        Me.btnAddProfile.Name = "btnAddProfile"
        Me.btnAddProfile.Size = New System.Drawing.Size(75, 23)
        Me.btnAddProfile.TabIndex = 32
        Me.btnAddProfile.Text = "Add Profile"
        Me.btnAddProfile.UseVisualStyleBackColor = True
        '
        'btnRename
        '
        Me.btnRename.Enabled = False
        Me.btnRename.Location = New System.Drawing.Point(286, 83)
        Me.btnRename.Name = "btnRename"
        Me.btnRename.Size = New System.Drawing.Size(75, 23)
        Me.btnRename.TabIndex = 34
        Me.btnRename.Text = "Rename"
        Me.btnRename.UseVisualStyleBackColor = True
        '
        'btnRemove
        '
        Me.btnRemove.Enabled = False
        Me.btnRemove.Location = New System.Drawing.Point(286, 54)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(75, 23)
        Me.btnRemove.TabIndex = 33
        Me.btnRemove.Text = "Remove"
        Me.btnRemove.UseVisualStyleBackColor = True
        '
        'tmrGeneral
        '
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(406, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(198, 52)
        Me.Label1.TabIndex = 35
        Me.Label1.Text = "The Host Server updates its Database.  One Host Server will update the whole syst" & _
            "em in a shared DB configuration."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(367, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(33, 13)
        Me.Label2.TabIndex = 36
        Me.Label2.Text = "Note:"
        '
        'ConnectionProfileOverview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(616, 352)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnRename)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.btnAddProfile)
        Me.Controls.Add(Me.btnModify)
        Me.Controls.Add(Me.btnRemoveServer)
        Me.Controls.Add(Me.btnAddServer)
        Me.Controls.Add(Me.dgProfile)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.tvProfiles)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "ConnectionProfileOverview"
        Me.Text = "ConnectionProfileOverview"
        CType(Me.dgProfile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tvProfiles As System.Windows.Forms.TreeView
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents dgProfile As System.Windows.Forms.DataGridView
    Friend WithEvents btnAddServer As System.Windows.Forms.Button
    Friend WithEvents btnRemoveServer As System.Windows.Forms.Button
    Friend WithEvents btnModify As System.Windows.Forms.Button
    Friend WithEvents clmServerName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmIPAddress As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmCommandPort As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmDataPort As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmServerId As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnAddProfile As System.Windows.Forms.Button
    Friend WithEvents btnRename As System.Windows.Forms.Button
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents tmrGeneral As System.Windows.Forms.Timer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
