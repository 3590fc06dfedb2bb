<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SearchWindow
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
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.chkMatchCase = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rdoServerName = New System.Windows.Forms.RadioButton()
        Me.rdoCameraIP = New System.Windows.Forms.RadioButton()
        Me.rdoCameraName = New System.Windows.Forms.RadioButton()
        Me.rdoAll = New System.Windows.Forms.RadioButton()
        Me.rdoLayout = New System.Windows.Forms.RadioButton()
        Me.rdoFacilityMap = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(293, 54)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSearch
        '
        Me.btnSearch.Location = New System.Drawing.Point(293, 25)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(75, 23)
        Me.btnSearch.TabIndex = 2
        Me.btnSearch.Text = "Search"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Fi&nd what:"
        '
        'txtSearch
        '
        Me.txtSearch.Location = New System.Drawing.Point(74, 27)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(213, 20)
        Me.txtSearch.TabIndex = 1
        '
        'chkMatchCase
        '
        Me.chkMatchCase.AutoSize = True
        Me.chkMatchCase.Location = New System.Drawing.Point(15, 60)
        Me.chkMatchCase.Name = "chkMatchCase"
        Me.chkMatchCase.Size = New System.Drawing.Size(82, 17)
        Me.chkMatchCase.TabIndex = 4
        Me.chkMatchCase.Text = "Match &case"
        Me.chkMatchCase.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdoLayout)
        Me.GroupBox1.Controls.Add(Me.rdoFacilityMap)
        Me.GroupBox1.Controls.Add(Me.rdoServerName)
        Me.GroupBox1.Controls.Add(Me.rdoCameraIP)
        Me.GroupBox1.Controls.Add(Me.rdoCameraName)
        Me.GroupBox1.Controls.Add(Me.rdoAll)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 94)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(272, 107)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Options"
        '
        'rdoServerName
        '
        Me.rdoServerName.AutoSize = True
        Me.rdoServerName.Location = New System.Drawing.Point(146, 76)
        Me.rdoServerName.Name = "rdoServerName"
        Me.rdoServerName.Size = New System.Drawing.Size(87, 17)
        Me.rdoServerName.TabIndex = 5
        Me.rdoServerName.Text = "Server Name"
        Me.rdoServerName.UseVisualStyleBackColor = True
        '
        'rdoCameraIP
        '
        Me.rdoCameraIP.AutoSize = True
        Me.rdoCameraIP.Location = New System.Drawing.Point(17, 76)
        Me.rdoCameraIP.Name = "rdoCameraIP"
        Me.rdoCameraIP.Size = New System.Drawing.Size(115, 17)
        Me.rdoCameraIP.TabIndex = 2
        Me.rdoCameraIP.Text = "Camera IP Address"
        Me.rdoCameraIP.UseVisualStyleBackColor = True
        '
        'rdoCameraName
        '
        Me.rdoCameraName.AutoSize = True
        Me.rdoCameraName.Location = New System.Drawing.Point(17, 53)
        Me.rdoCameraName.Name = "rdoCameraName"
        Me.rdoCameraName.Size = New System.Drawing.Size(92, 17)
        Me.rdoCameraName.TabIndex = 1
        Me.rdoCameraName.Text = "Camera Name"
        Me.rdoCameraName.UseVisualStyleBackColor = True
        '
        'rdoAll
        '
        Me.rdoAll.AutoSize = True
        Me.rdoAll.Checked = True
        Me.rdoAll.Location = New System.Drawing.Point(17, 30)
        Me.rdoAll.Name = "rdoAll"
        Me.rdoAll.Size = New System.Drawing.Size(70, 17)
        Me.rdoAll.TabIndex = 0
        Me.rdoAll.TabStop = True
        Me.rdoAll.Text = "All Nodes"
        Me.rdoAll.UseVisualStyleBackColor = True
        '
        'rdoLayout
        '
        Me.rdoLayout.AutoSize = True
        Me.rdoLayout.Location = New System.Drawing.Point(146, 53)
        Me.rdoLayout.Name = "rdoLayout"
        Me.rdoLayout.Size = New System.Drawing.Size(57, 17)
        Me.rdoLayout.TabIndex = 4
        Me.rdoLayout.Text = "Layout"
        Me.rdoLayout.UseVisualStyleBackColor = True
        '
        'rdoFacilityMap
        '
        Me.rdoFacilityMap.AutoSize = True
        Me.rdoFacilityMap.Location = New System.Drawing.Point(146, 30)
        Me.rdoFacilityMap.Name = "rdoFacilityMap"
        Me.rdoFacilityMap.Size = New System.Drawing.Size(81, 17)
        Me.rdoFacilityMap.TabIndex = 3
        Me.rdoFacilityMap.Text = "Facility Map"
        Me.rdoFacilityMap.UseVisualStyleBackColor = True
        '
        'SearchWindow
        '
        Me.AcceptButton = Me.btnSearch
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(385, 215)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.chkMatchCase)
        Me.Controls.Add(Me.txtSearch)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SearchWindow"
        Me.Text = "Find Item"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents chkMatchCase As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoServerName As System.Windows.Forms.RadioButton
    Friend WithEvents rdoCameraIP As System.Windows.Forms.RadioButton
    Friend WithEvents rdoCameraName As System.Windows.Forms.RadioButton
    Friend WithEvents rdoAll As System.Windows.Forms.RadioButton
    Friend WithEvents rdoLayout As System.Windows.Forms.RadioButton
    Friend WithEvents rdoFacilityMap As System.Windows.Forms.RadioButton
End Class
