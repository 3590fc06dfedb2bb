<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LPRTab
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
        Me.lstPluginLPR = New System.Windows.Forms.ListBox()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.cboCameras = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.numInterval = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnAddNew = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtPluginName = New System.Windows.Forms.TextBox()
        Me.btnUpdate = New System.Windows.Forms.Button()
        CType(Me.numInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstPluginLPR
        '
        Me.lstPluginLPR.FormattingEnabled = True
        Me.lstPluginLPR.Location = New System.Drawing.Point(30, 12)
        Me.lstPluginLPR.Name = "lstPluginLPR"
        Me.lstPluginLPR.Size = New System.Drawing.Size(311, 108)
        Me.lstPluginLPR.TabIndex = 5
        '
        'btnDelete
        '
        Me.btnDelete.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnDelete.Location = New System.Drawing.Point(349, 12)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(107, 23)
        Me.btnDelete.TabIndex = 6
        Me.btnDelete.Text = "Delete Selection"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'cboCameras
        '
        Me.cboCameras.FormattingEnabled = True
        Me.cboCameras.Location = New System.Drawing.Point(109, 169)
        Me.cboCameras.Name = "cboCameras"
        Me.cboCameras.Size = New System.Drawing.Size(308, 21)
        Me.cboCameras.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(12, 172)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(76, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Select Camera"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(46, 216)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(42, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Interval"
        '
        'numInterval
        '
        Me.numInterval.Location = New System.Drawing.Point(109, 214)
        Me.numInterval.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.numInterval.Minimum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.numInterval.Name = "numInterval"
        Me.numInterval.Size = New System.Drawing.Size(49, 20)
        Me.numInterval.TabIndex = 10
        Me.numInterval.Value = New Decimal(New Integer() {500, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(164, 221)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "miliseconds"
        '
        'btnAddNew
        '
        Me.btnAddNew.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnAddNew.Location = New System.Drawing.Point(30, 282)
        Me.btnAddNew.Name = "btnAddNew"
        Me.btnAddNew.Size = New System.Drawing.Size(107, 23)
        Me.btnAddNew.TabIndex = 12
        Me.btnAddNew.Text = "Add New"
        Me.btnAddNew.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(12, 138)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(67, 13)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Plugin Name"
        '
        'txtPluginName
        '
        Me.txtPluginName.Location = New System.Drawing.Point(109, 135)
        Me.txtPluginName.Name = "txtPluginName"
        Me.txtPluginName.Size = New System.Drawing.Size(308, 20)
        Me.txtPluginName.TabIndex = 14
        '
        'btnUpdate
        '
        Me.btnUpdate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnUpdate.Location = New System.Drawing.Point(205, 282)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(107, 23)
        Me.btnUpdate.TabIndex = 15
        Me.btnUpdate.Text = "Update Plugin"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'LPRTab
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(468, 378)
        Me.Controls.Add(Me.btnUpdate)
        Me.Controls.Add(Me.txtPluginName)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnAddNew)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.numInterval)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cboCameras)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.lstPluginLPR)
        Me.Name = "LPRTab"
        Me.Text = "LPRTab"
        CType(Me.numInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstPluginLPR As System.Windows.Forms.ListBox
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents cboCameras As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents numInterval As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnAddNew As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtPluginName As System.Windows.Forms.TextBox
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
End Class
