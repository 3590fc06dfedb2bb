<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ClientTaskOverviewTab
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ClientTaskOverviewTab))
    Me.mnuProperties = New System.Windows.Forms.ToolStripMenuItem()
    Me.mnuRemove = New System.Windows.Forms.ToolStripMenuItem()
    Me.gridTasksContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
    Me.cboServers = New System.Windows.Forms.ComboBox()
    Me.Panel6 = New System.Windows.Forms.Panel()
    Me.pnlServer = New System.Windows.Forms.Panel()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.btnAdd = New System.Windows.Forms.Button()
    Me.Panel4 = New System.Windows.Forms.Panel()
    Me.btnRemove = New System.Windows.Forms.Button()
    Me.btnProperties = New System.Windows.Forms.Button()
    Me.Panel7 = New System.Windows.Forms.Panel()
    Me.Panel3 = New System.Windows.Forms.Panel()
    Me.Panel5 = New System.Windows.Forms.Panel()
    Me.lblSecurity = New System.Windows.Forms.Label()
    Me.gridTasks = New System.Windows.Forms.DataGridView()
    Me.pnlTasks = New System.Windows.Forms.Panel()
    Me.pnlMain = New System.Windows.Forms.Panel()
    Me.gridTasksContextMenu.SuspendLayout()
    Me.Panel6.SuspendLayout()
    Me.pnlServer.SuspendLayout()
    Me.Panel4.SuspendLayout()
    Me.Panel7.SuspendLayout()
    Me.Panel3.SuspendLayout()
    Me.Panel5.SuspendLayout()
    CType(Me.gridTasks, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlTasks.SuspendLayout()
    Me.pnlMain.SuspendLayout()
    Me.SuspendLayout()
    '
    'mnuProperties
    '
    Me.mnuProperties.Name = "mnuProperties"
    resources.ApplyResources(Me.mnuProperties, "mnuProperties")
    '
    'mnuRemove
    '
    Me.mnuRemove.Name = "mnuRemove"
    resources.ApplyResources(Me.mnuRemove, "mnuRemove")
    '
    'gridTasksContextMenu
    '
    Me.gridTasksContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRemove, Me.ToolStripSeparator1, Me.mnuProperties})
    Me.gridTasksContextMenu.Name = "gridToursContextMenu"
    resources.ApplyResources(Me.gridTasksContextMenu, "gridTasksContextMenu")
    '
    'ToolStripSeparator1
    '
    Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
    resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
    '
    'cboServers
    '
    resources.ApplyResources(Me.cboServers, "cboServers")
    Me.cboServers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboServers.FormattingEnabled = True
    Me.cboServers.Name = "cboServers"
    '
    'Panel6
    '
    Me.Panel6.Controls.Add(Me.cboServers)
    resources.ApplyResources(Me.Panel6, "Panel6")
    Me.Panel6.Name = "Panel6"
    '
    'pnlServer
    '
    Me.pnlServer.Controls.Add(Me.Panel6)
    Me.pnlServer.Controls.Add(Me.Label1)
    resources.ApplyResources(Me.pnlServer, "pnlServer")
    Me.pnlServer.Name = "pnlServer"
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
    'btnAdd
    '
    resources.ApplyResources(Me.btnAdd, "btnAdd")
    Me.btnAdd.Name = "btnAdd"
    Me.btnAdd.UseVisualStyleBackColor = True
    '
    'Panel4
    '
    Me.Panel4.Controls.Add(Me.btnAdd)
    resources.ApplyResources(Me.Panel4, "Panel4")
    Me.Panel4.Name = "Panel4"
    '
    'btnRemove
    '
    resources.ApplyResources(Me.btnRemove, "btnRemove")
    Me.btnRemove.Name = "btnRemove"
    Me.btnRemove.UseVisualStyleBackColor = True
    '
    'btnProperties
    '
    resources.ApplyResources(Me.btnProperties, "btnProperties")
    Me.btnProperties.Name = "btnProperties"
    Me.btnProperties.UseVisualStyleBackColor = True
    '
    'Panel7
    '
    Me.Panel7.Controls.Add(Me.btnProperties)
    resources.ApplyResources(Me.Panel7, "Panel7")
    Me.Panel7.Name = "Panel7"
    '
    'Panel3
    '
    Me.Panel3.Controls.Add(Me.Panel7)
    Me.Panel3.Controls.Add(Me.Panel5)
    Me.Panel3.Controls.Add(Me.Panel4)
    resources.ApplyResources(Me.Panel3, "Panel3")
    Me.Panel3.Name = "Panel3"
    '
    'Panel5
    '
    Me.Panel5.Controls.Add(Me.btnRemove)
    resources.ApplyResources(Me.Panel5, "Panel5")
    Me.Panel5.Name = "Panel5"
    '
    'lblSecurity
    '
    resources.ApplyResources(Me.lblSecurity, "lblSecurity")
    Me.lblSecurity.Name = "lblSecurity"
    '
    'gridTasks
    '
    Me.gridTasks.AllowUserToAddRows = False
    Me.gridTasks.AllowUserToDeleteRows = False
    Me.gridTasks.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
    Me.gridTasks.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
    Me.gridTasks.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.gridTasks.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    resources.ApplyResources(Me.gridTasks, "gridTasks")
    Me.gridTasks.Name = "gridTasks"
    Me.gridTasks.ReadOnly = True
    Me.gridTasks.RowHeadersVisible = False
    Me.gridTasks.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
    '
    'pnlTasks
    '
    Me.pnlTasks.Controls.Add(Me.lblSecurity)
    Me.pnlTasks.Controls.Add(Me.gridTasks)
    Me.pnlTasks.Controls.Add(Me.Panel3)
    Me.pnlTasks.Controls.Add(Me.Label2)
    resources.ApplyResources(Me.pnlTasks, "pnlTasks")
    Me.pnlTasks.Name = "pnlTasks"
    '
    'pnlMain
    '
    Me.pnlMain.Controls.Add(Me.pnlTasks)
    Me.pnlMain.Controls.Add(Me.pnlServer)
    resources.ApplyResources(Me.pnlMain, "pnlMain")
    Me.pnlMain.Name = "pnlMain"
    '
    'ClientTaskOverviewTab
    '
    resources.ApplyResources(Me, "$this")
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.pnlMain)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
    Me.Name = "ClientTaskOverviewTab"
    Me.gridTasksContextMenu.ResumeLayout(False)
    Me.Panel6.ResumeLayout(False)
    Me.pnlServer.ResumeLayout(False)
    Me.Panel4.ResumeLayout(False)
    Me.Panel7.ResumeLayout(False)
    Me.Panel3.ResumeLayout(False)
    Me.Panel5.ResumeLayout(False)
    CType(Me.gridTasks, System.ComponentModel.ISupportInitialize).EndInit()
    Me.pnlTasks.ResumeLayout(False)
    Me.pnlTasks.PerformLayout()
    Me.pnlMain.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents mnuProperties As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents mnuRemove As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents gridTasksContextMenu As System.Windows.Forms.ContextMenuStrip
  Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents cboServers As System.Windows.Forms.ComboBox
  Friend WithEvents Panel6 As System.Windows.Forms.Panel
  Friend WithEvents pnlServer As System.Windows.Forms.Panel
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents btnAdd As System.Windows.Forms.Button
  Friend WithEvents Panel4 As System.Windows.Forms.Panel
  Friend WithEvents btnRemove As System.Windows.Forms.Button
  Friend WithEvents btnProperties As System.Windows.Forms.Button
  Friend WithEvents Panel7 As System.Windows.Forms.Panel
  Friend WithEvents Panel3 As System.Windows.Forms.Panel
  Friend WithEvents Panel5 As System.Windows.Forms.Panel
  Friend WithEvents lblSecurity As System.Windows.Forms.Label
  Friend WithEvents gridTasks As System.Windows.Forms.DataGridView
  Friend WithEvents pnlTasks As System.Windows.Forms.Panel
  Friend WithEvents pnlMain As System.Windows.Forms.Panel

End Class
