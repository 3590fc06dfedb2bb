<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ToolbarsCustomize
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ToolbarsCustomize))
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tpToolbar = New System.Windows.Forms.TabPage()
        Me.btnProperties = New System.Windows.Forms.Button()
        Me.dgToolbars = New System.Windows.Forms.DataGridView()
        Me.clmTbName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmTbButtons = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.tpButtons = New System.Windows.Forms.TabPage()
        Me.btnPropertiesButton = New System.Windows.Forms.Button()
        Me.btnDeleteButton = New System.Windows.Forms.Button()
        Me.btnNewButton = New System.Windows.Forms.Button()
        Me.dgButtons = New System.Windows.Forms.DataGridView()
        Me.clmImage = New System.Windows.Forms.DataGridViewImageColumn()
        Me.clmBName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmBToolTipText = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmActionIndex = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmImageIndex = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmBShowText = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.tabMain.SuspendLayout()
        Me.tpToolbar.SuspendLayout()
        CType(Me.dgToolbars, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpButtons.SuspendLayout()
        CType(Me.dgButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tpToolbar)
        Me.tabMain.Controls.Add(Me.tpButtons)
        resources.ApplyResources(Me.tabMain, "tabMain")
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        '
        'tpToolbar
        '
        Me.tpToolbar.Controls.Add(Me.btnProperties)
        Me.tpToolbar.Controls.Add(Me.dgToolbars)
        Me.tpToolbar.Controls.Add(Me.Label1)
        Me.tpToolbar.Controls.Add(Me.btnDelete)
        Me.tpToolbar.Controls.Add(Me.btnNew)
        resources.ApplyResources(Me.tpToolbar, "tpToolbar")
        Me.tpToolbar.Name = "tpToolbar"
        Me.tpToolbar.UseVisualStyleBackColor = True
        '
        'btnProperties
        '
        resources.ApplyResources(Me.btnProperties, "btnProperties")
        Me.btnProperties.Name = "btnProperties"
        Me.btnProperties.UseVisualStyleBackColor = True
        '
        'dgToolbars
        '
        Me.dgToolbars.AllowUserToAddRows = False
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(247, Byte), Integer))
        DataGridViewCellStyle9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(148, Byte), Integer), CType(CType(160, Byte), Integer))
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(225, Byte), Integer))
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.dgToolbars.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle9
        Me.dgToolbars.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.dgToolbars.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgToolbars.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmTbName, Me.clmTbButtons})
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(225, Byte), Integer))
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgToolbars.DefaultCellStyle = DataGridViewCellStyle10
        resources.ApplyResources(Me.dgToolbars, "dgToolbars")
        Me.dgToolbars.Name = "dgToolbars"
        Me.dgToolbars.ReadOnly = True
        Me.dgToolbars.RowHeadersVisible = False
        Me.dgToolbars.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'clmTbName
        '
        resources.ApplyResources(Me.clmTbName, "clmTbName")
        Me.clmTbName.Name = "clmTbName"
        Me.clmTbName.ReadOnly = True
        '
        'clmTbButtons
        '
        resources.ApplyResources(Me.clmTbButtons, "clmTbButtons")
        Me.clmTbButtons.Name = "clmTbButtons"
        Me.clmTbButtons.ReadOnly = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnNew
        '
        resources.ApplyResources(Me.btnNew, "btnNew")
        Me.btnNew.Name = "btnNew"
        Me.btnNew.UseVisualStyleBackColor = True
        '
        'tpButtons
        '
        Me.tpButtons.Controls.Add(Me.btnPropertiesButton)
        Me.tpButtons.Controls.Add(Me.btnDeleteButton)
        Me.tpButtons.Controls.Add(Me.btnNewButton)
        Me.tpButtons.Controls.Add(Me.dgButtons)
        Me.tpButtons.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.tpButtons, "tpButtons")
        Me.tpButtons.Name = "tpButtons"
        Me.tpButtons.UseVisualStyleBackColor = True
        '
        'btnPropertiesButton
        '
        resources.ApplyResources(Me.btnPropertiesButton, "btnPropertiesButton")
        Me.btnPropertiesButton.Name = "btnPropertiesButton"
        Me.btnPropertiesButton.UseVisualStyleBackColor = True
        '
        'btnDeleteButton
        '
        resources.ApplyResources(Me.btnDeleteButton, "btnDeleteButton")
        Me.btnDeleteButton.Name = "btnDeleteButton"
        Me.btnDeleteButton.UseVisualStyleBackColor = True
        '
        'btnNewButton
        '
        resources.ApplyResources(Me.btnNewButton, "btnNewButton")
        Me.btnNewButton.Name = "btnNewButton"
        Me.btnNewButton.UseVisualStyleBackColor = True
        '
        'dgButtons
        '
        Me.dgButtons.AllowUserToAddRows = False
        DataGridViewCellStyle11.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(247, Byte), Integer))
        DataGridViewCellStyle11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(148, Byte), Integer), CType(CType(160, Byte), Integer))
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(225, Byte), Integer))
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.dgButtons.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle11
        resources.ApplyResources(Me.dgButtons, "dgButtons")
        Me.dgButtons.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.dgButtons.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgButtons.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmImage, Me.clmBName, Me.clmBToolTipText, Me.clmActionIndex, Me.clmImageIndex, Me.clmBShowText})
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(225, Byte), Integer))
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgButtons.DefaultCellStyle = DataGridViewCellStyle12
        Me.dgButtons.Name = "dgButtons"
        Me.dgButtons.RowHeadersVisible = False
        Me.dgButtons.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'clmImage
        '
        resources.ApplyResources(Me.clmImage, "clmImage")
        Me.clmImage.Name = "clmImage"
        Me.clmImage.ReadOnly = True
        '
        'clmBName
        '
        resources.ApplyResources(Me.clmBName, "clmBName")
        Me.clmBName.Name = "clmBName"
        Me.clmBName.ReadOnly = True
        '
        'clmBToolTipText
        '
        resources.ApplyResources(Me.clmBToolTipText, "clmBToolTipText")
        Me.clmBToolTipText.Name = "clmBToolTipText"
        Me.clmBToolTipText.ReadOnly = True
        '
        'clmActionIndex
        '
        resources.ApplyResources(Me.clmActionIndex, "clmActionIndex")
        Me.clmActionIndex.Name = "clmActionIndex"
        '
        'clmImageIndex
        '
        resources.ApplyResources(Me.clmImageIndex, "clmImageIndex")
        Me.clmImageIndex.Name = "clmImageIndex"
        '
        'clmBShowText
        '
        resources.ApplyResources(Me.clmBShowText, "clmBShowText")
        Me.clmBShowText.Name = "clmBShowText"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'ToolbarsCustomize
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.tabMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "ToolbarsCustomize"
        Me.tabMain.ResumeLayout(False)
        Me.tpToolbar.ResumeLayout(False)
        Me.tpToolbar.PerformLayout()
        CType(Me.dgToolbars, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpButtons.ResumeLayout(False)
        Me.tpButtons.PerformLayout()
        CType(Me.dgButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
	Friend WithEvents tabMain As System.Windows.Forms.TabControl
	Friend WithEvents tpToolbar As System.Windows.Forms.TabPage
	Friend WithEvents tpButtons As System.Windows.Forms.TabPage
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
	Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dgToolbars As System.Windows.Forms.DataGridView
    Friend WithEvents btnProperties As System.Windows.Forms.Button
    Friend WithEvents btnNewButton As System.Windows.Forms.Button
    Friend WithEvents dgButtons As System.Windows.Forms.DataGridView
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents clmTbName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmTbButtons As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnPropertiesButton As System.Windows.Forms.Button
    Friend WithEvents btnDeleteButton As System.Windows.Forms.Button
    Friend WithEvents clmImage As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents clmBName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmBToolTipText As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmActionIndex As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmImageIndex As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmBShowText As System.Windows.Forms.DataGridViewCheckBoxColumn
End Class
