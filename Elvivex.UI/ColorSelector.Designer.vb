<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ColorSelector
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ColorSelector))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rdoBrown = New System.Windows.Forms.RadioButton()
        Me.rdoRed = New System.Windows.Forms.RadioButton()
        Me.rdoOrange = New System.Windows.Forms.RadioButton()
        Me.rdoYellow = New System.Windows.Forms.RadioButton()
        Me.rdoGreen = New System.Windows.Forms.RadioButton()
        Me.rdoBlue = New System.Windows.Forms.RadioButton()
        Me.rdoViolet = New System.Windows.Forms.RadioButton()
        Me.rdoGrey = New System.Windows.Forms.RadioButton()
        Me.rdoWhite = New System.Windows.Forms.RadioButton()
        Me.rdoBlack = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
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
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.rdoBrown)
        Me.GroupBox1.Controls.Add(Me.rdoRed)
        Me.GroupBox1.Controls.Add(Me.rdoOrange)
        Me.GroupBox1.Controls.Add(Me.rdoYellow)
        Me.GroupBox1.Controls.Add(Me.rdoGreen)
        Me.GroupBox1.Controls.Add(Me.rdoBlue)
        Me.GroupBox1.Controls.Add(Me.rdoViolet)
        Me.GroupBox1.Controls.Add(Me.rdoGrey)
        Me.GroupBox1.Controls.Add(Me.rdoWhite)
        Me.GroupBox1.Controls.Add(Me.rdoBlack)
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'rdoBrown
        '
        resources.ApplyResources(Me.rdoBrown, "rdoBrown")
        Me.rdoBrown.Name = "rdoBrown"
        Me.rdoBrown.TabStop = True
        Me.rdoBrown.UseVisualStyleBackColor = True
        '
        'rdoRed
        '
        resources.ApplyResources(Me.rdoRed, "rdoRed")
        Me.rdoRed.Name = "rdoRed"
        Me.rdoRed.TabStop = True
        Me.rdoRed.UseVisualStyleBackColor = True
        '
        'rdoOrange
        '
        resources.ApplyResources(Me.rdoOrange, "rdoOrange")
        Me.rdoOrange.Name = "rdoOrange"
        Me.rdoOrange.TabStop = True
        Me.rdoOrange.UseVisualStyleBackColor = True
        '
        'rdoYellow
        '
        resources.ApplyResources(Me.rdoYellow, "rdoYellow")
        Me.rdoYellow.Name = "rdoYellow"
        Me.rdoYellow.TabStop = True
        Me.rdoYellow.UseVisualStyleBackColor = True
        '
        'rdoGreen
        '
        resources.ApplyResources(Me.rdoGreen, "rdoGreen")
        Me.rdoGreen.Name = "rdoGreen"
        Me.rdoGreen.TabStop = True
        Me.rdoGreen.UseVisualStyleBackColor = True
        '
        'rdoBlue
        '
        resources.ApplyResources(Me.rdoBlue, "rdoBlue")
        Me.rdoBlue.Name = "rdoBlue"
        Me.rdoBlue.TabStop = True
        Me.rdoBlue.UseVisualStyleBackColor = True
        '
        'rdoViolet
        '
        resources.ApplyResources(Me.rdoViolet, "rdoViolet")
        Me.rdoViolet.Name = "rdoViolet"
        Me.rdoViolet.TabStop = True
        Me.rdoViolet.UseVisualStyleBackColor = True
        '
        'rdoGrey
        '
        resources.ApplyResources(Me.rdoGrey, "rdoGrey")
        Me.rdoGrey.Name = "rdoGrey"
        Me.rdoGrey.TabStop = True
        Me.rdoGrey.UseVisualStyleBackColor = True
        '
        'rdoWhite
        '
        resources.ApplyResources(Me.rdoWhite, "rdoWhite")
        Me.rdoWhite.Name = "rdoWhite"
        Me.rdoWhite.TabStop = True
        Me.rdoWhite.UseVisualStyleBackColor = True
        '
        'rdoBlack
        '
        resources.ApplyResources(Me.rdoBlack, "rdoBlack")
        Me.rdoBlack.Checked = True
        Me.rdoBlack.Name = "rdoBlack"
        Me.rdoBlack.TabStop = True
        Me.rdoBlack.UseVisualStyleBackColor = True
        '
        'ColorSelector
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ColorSelector"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoBrown As System.Windows.Forms.RadioButton
    Friend WithEvents rdoRed As System.Windows.Forms.RadioButton
    Friend WithEvents rdoOrange As System.Windows.Forms.RadioButton
    Friend WithEvents rdoYellow As System.Windows.Forms.RadioButton
    Friend WithEvents rdoGreen As System.Windows.Forms.RadioButton
    Friend WithEvents rdoBlue As System.Windows.Forms.RadioButton
    Friend WithEvents rdoViolet As System.Windows.Forms.RadioButton
    Friend WithEvents rdoGrey As System.Windows.Forms.RadioButton
    Friend WithEvents rdoWhite As System.Windows.Forms.RadioButton
    Friend WithEvents rdoBlack As System.Windows.Forms.RadioButton
End Class
