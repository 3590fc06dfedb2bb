<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GuardTourLauncher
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
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnRunTours = New System.Windows.Forms.Button
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.gridGuardTours = New System.Windows.Forms.DataGridView
        Me.lblServer = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.cboServers = New System.Windows.Forms.ComboBox
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.gridGuardTours, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnRunTours)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(10, 219)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(0, 10, 0, 0)
        Me.Panel1.Size = New System.Drawing.Size(264, 33)
        Me.Panel1.TabIndex = 1
        '
        'btnRunTours
        '
        Me.btnRunTours.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnRunTours.Location = New System.Drawing.Point(139, 10)
        Me.btnRunTours.Name = "btnRunTours"
        Me.btnRunTours.Size = New System.Drawing.Size(125, 23)
        Me.btnRunTours.TabIndex = 0
        Me.btnRunTours.Text = "Run Selected Tour"
        Me.btnRunTours.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.gridGuardTours)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(10, 43)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(264, 176)
        Me.Panel2.TabIndex = 1
        '
        'gridGuardTours
        '
        Me.gridGuardTours.AllowUserToAddRows = False
        Me.gridGuardTours.AllowUserToDeleteRows = False
        Me.gridGuardTours.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gridGuardTours.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridGuardTours.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridGuardTours.Location = New System.Drawing.Point(0, 0)
        Me.gridGuardTours.MultiSelect = False
        Me.gridGuardTours.Name = "gridGuardTours"
        Me.gridGuardTours.ReadOnly = True
        Me.gridGuardTours.RowHeadersVisible = False
        Me.gridGuardTours.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.gridGuardTours.Size = New System.Drawing.Size(264, 176)
        Me.gridGuardTours.TabIndex = 0
        '
        'lblServer
        '
        Me.lblServer.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblServer.Location = New System.Drawing.Point(0, 0)
        Me.lblServer.Name = "lblServer"
        Me.lblServer.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblServer.Size = New System.Drawing.Size(44, 23)
        Me.lblServer.TabIndex = 1
        Me.lblServer.Text = "Server"
        Me.lblServer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.cboServers)
        Me.Panel3.Controls.Add(Me.lblServer)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(10, 10)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Padding = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.Panel3.Size = New System.Drawing.Size(264, 33)
        Me.Panel3.TabIndex = 0
        '
        'cboServers
        '
        Me.cboServers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboServers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboServers.FormattingEnabled = True
        Me.cboServers.Location = New System.Drawing.Point(44, 0)
        Me.cboServers.Name = "cboServers"
        Me.cboServers.Size = New System.Drawing.Size(220, 21)
        Me.cboServers.TabIndex = 0
        '
        'GuardTourLauncher
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 262)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "GuardTourLauncher"
        Me.Padding = New System.Windows.Forms.Padding(10)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Run Guard Tours"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.gridGuardTours, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnRunTours As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents gridGuardTours As System.Windows.Forms.DataGridView
    Friend WithEvents lblServer As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents cboServers As System.Windows.Forms.ComboBox
End Class
