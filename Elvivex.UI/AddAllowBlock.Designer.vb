<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddAllowBlock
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
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.rdoIPAddress = New System.Windows.Forms.RadioButton()
        Me.rdoIPRange = New System.Windows.Forms.RadioButton()
        Me.txtIP1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtIP2 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtIP3 = New System.Windows.Forms.TextBox()
        Me.txtIP4 = New System.Windows.Forms.TextBox()
        Me.txtIPRange4 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtIPRange3 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtIPRange2 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtIPRange1 = New System.Windows.Forms.TextBox()
        Me.txtIPStop4 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtIPStop3 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtIPStop2 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtIPStop1 = New System.Windows.Forms.TextBox()
        Me.cboAllow = New System.Windows.Forms.ComboBox()
        Me.btnList = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnOK.Location = New System.Drawing.Point(218, 281)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnCancel.Location = New System.Drawing.Point(299, 281)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'rdoIPAddress
        '
        Me.rdoIPAddress.AutoSize = True
        Me.rdoIPAddress.Checked = True
        Me.rdoIPAddress.Location = New System.Drawing.Point(33, 76)
        Me.rdoIPAddress.Name = "rdoIPAddress"
        Me.rdoIPAddress.Size = New System.Drawing.Size(76, 17)
        Me.rdoIPAddress.TabIndex = 4
        Me.rdoIPAddress.TabStop = True
        Me.rdoIPAddress.Text = "IP Address"
        Me.rdoIPAddress.UseVisualStyleBackColor = True
        '
        'rdoIPRange
        '
        Me.rdoIPRange.AutoSize = True
        Me.rdoIPRange.Location = New System.Drawing.Point(33, 162)
        Me.rdoIPRange.Name = "rdoIPRange"
        Me.rdoIPRange.Size = New System.Drawing.Size(111, 17)
        Me.rdoIPRange.TabIndex = 5
        Me.rdoIPRange.Text = "IP Address Range"
        Me.rdoIPRange.UseVisualStyleBackColor = True
        '
        'txtIP1
        '
        Me.txtIP1.Location = New System.Drawing.Point(44, 99)
        Me.txtIP1.Name = "txtIP1"
        Me.txtIP1.Size = New System.Drawing.Size(48, 20)
        Me.txtIP1.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(98, 102)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(10, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(168, 102)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(10, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "."
        '
        'txtIP2
        '
        Me.txtIP2.Location = New System.Drawing.Point(114, 99)
        Me.txtIP2.Name = "txtIP2"
        Me.txtIP2.Size = New System.Drawing.Size(48, 20)
        Me.txtIP2.TabIndex = 8
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(238, 102)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(10, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "."
        '
        'txtIP3
        '
        Me.txtIP3.Location = New System.Drawing.Point(184, 99)
        Me.txtIP3.Name = "txtIP3"
        Me.txtIP3.Size = New System.Drawing.Size(48, 20)
        Me.txtIP3.TabIndex = 10
        '
        'txtIP4
        '
        Me.txtIP4.Location = New System.Drawing.Point(254, 99)
        Me.txtIP4.Name = "txtIP4"
        Me.txtIP4.Size = New System.Drawing.Size(48, 20)
        Me.txtIP4.TabIndex = 12
        '
        'txtIPRange4
        '
        Me.txtIPRange4.Enabled = False
        Me.txtIPRange4.Location = New System.Drawing.Point(300, 187)
        Me.txtIPRange4.Name = "txtIPRange4"
        Me.txtIPRange4.Size = New System.Drawing.Size(48, 20)
        Me.txtIPRange4.TabIndex = 19
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(284, 190)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(10, 13)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "."
        '
        'txtIPRange3
        '
        Me.txtIPRange3.Enabled = False
        Me.txtIPRange3.Location = New System.Drawing.Point(230, 187)
        Me.txtIPRange3.Name = "txtIPRange3"
        Me.txtIPRange3.Size = New System.Drawing.Size(48, 20)
        Me.txtIPRange3.TabIndex = 17
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(214, 190)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(10, 13)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "."
        '
        'txtIPRange2
        '
        Me.txtIPRange2.Enabled = False
        Me.txtIPRange2.Location = New System.Drawing.Point(160, 187)
        Me.txtIPRange2.Name = "txtIPRange2"
        Me.txtIPRange2.Size = New System.Drawing.Size(48, 20)
        Me.txtIPRange2.TabIndex = 15
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(144, 190)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(10, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "."
        '
        'txtIPRange1
        '
        Me.txtIPRange1.Enabled = False
        Me.txtIPRange1.Location = New System.Drawing.Point(90, 187)
        Me.txtIPRange1.Name = "txtIPRange1"
        Me.txtIPRange1.Size = New System.Drawing.Size(48, 20)
        Me.txtIPRange1.TabIndex = 13
        '
        'txtIPStop4
        '
        Me.txtIPStop4.Enabled = False
        Me.txtIPStop4.Location = New System.Drawing.Point(300, 213)
        Me.txtIPStop4.Name = "txtIPStop4"
        Me.txtIPStop4.Size = New System.Drawing.Size(48, 20)
        Me.txtIPStop4.TabIndex = 26
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(284, 216)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(10, 13)
        Me.Label7.TabIndex = 25
        Me.Label7.Text = "."
        '
        'txtIPStop3
        '
        Me.txtIPStop3.Enabled = False
        Me.txtIPStop3.Location = New System.Drawing.Point(230, 213)
        Me.txtIPStop3.Name = "txtIPStop3"
        Me.txtIPStop3.Size = New System.Drawing.Size(48, 20)
        Me.txtIPStop3.TabIndex = 24
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(214, 216)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(10, 13)
        Me.Label8.TabIndex = 23
        Me.Label8.Text = "."
        '
        'txtIPStop2
        '
        Me.txtIPStop2.Enabled = False
        Me.txtIPStop2.Location = New System.Drawing.Point(160, 213)
        Me.txtIPStop2.Name = "txtIPStop2"
        Me.txtIPStop2.Size = New System.Drawing.Size(48, 20)
        Me.txtIPStop2.TabIndex = 22
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(144, 216)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(10, 13)
        Me.Label9.TabIndex = 21
        Me.Label9.Text = "."
        '
        'txtIPStop1
        '
        Me.txtIPStop1.Enabled = False
        Me.txtIPStop1.Location = New System.Drawing.Point(90, 213)
        Me.txtIPStop1.Name = "txtIPStop1"
        Me.txtIPStop1.Size = New System.Drawing.Size(48, 20)
        Me.txtIPStop1.TabIndex = 20
        '
        'cboAllow
        '
        Me.cboAllow.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAllow.FormattingEnabled = True
        Me.cboAllow.Items.AddRange(New Object() {"Allow", "Block", "Block Specific Cameras"})
        Me.cboAllow.Location = New System.Drawing.Point(33, 30)
        Me.cboAllow.Name = "cboAllow"
        Me.cboAllow.Size = New System.Drawing.Size(175, 21)
        Me.cboAllow.TabIndex = 27
        '
        'btnList
        '
        Me.btnList.Location = New System.Drawing.Point(227, 28)
        Me.btnList.Name = "btnList"
        Me.btnList.Size = New System.Drawing.Size(75, 23)
        Me.btnList.TabIndex = 28
        Me.btnList.Text = "Camera List"
        Me.btnList.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(55, 190)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(29, 13)
        Me.Label10.TabIndex = 29
        Me.Label10.Text = "Start"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(59, 216)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(26, 13)
        Me.Label11.TabIndex = 30
        Me.Label11.Text = "End"
        '
        'AddAllowBlock
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(386, 316)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.btnList)
        Me.Controls.Add(Me.cboAllow)
        Me.Controls.Add(Me.txtIPStop4)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtIPStop3)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtIPStop2)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtIPStop1)
        Me.Controls.Add(Me.txtIPRange4)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtIPRange3)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtIPRange2)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtIPRange1)
        Me.Controls.Add(Me.txtIP4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtIP3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtIP2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtIP1)
        Me.Controls.Add(Me.rdoIPRange)
        Me.Controls.Add(Me.rdoIPAddress)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AddAllowBlock"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Allow/Block Restriction"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents rdoIPAddress As System.Windows.Forms.RadioButton
    Friend WithEvents rdoIPRange As System.Windows.Forms.RadioButton
    Friend WithEvents txtIP1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtIP2 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtIP3 As System.Windows.Forms.TextBox
    Friend WithEvents txtIP4 As System.Windows.Forms.TextBox
    Friend WithEvents txtIPRange4 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtIPRange3 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtIPRange2 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtIPRange1 As System.Windows.Forms.TextBox
    Friend WithEvents txtIPStop4 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtIPStop3 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtIPStop2 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtIPStop1 As System.Windows.Forms.TextBox
    Friend WithEvents cboAllow As System.Windows.Forms.ComboBox
    Friend WithEvents btnList As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
End Class
