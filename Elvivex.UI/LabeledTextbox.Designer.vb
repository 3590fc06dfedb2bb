<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LabeledTextbox
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.txt = New System.Windows.Forms.TextBox()
        Me.lbl = New System.Windows.Forms.Label()
        Me.pnlLabel = New System.Windows.Forms.Panel()
        Me.pnlLabel.SuspendLayout()
        Me.SuspendLayout()
        '
        'txt
        '
        Me.txt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt.Location = New System.Drawing.Point(3, 0)
        Me.txt.Name = "txt"
        Me.txt.Size = New System.Drawing.Size(97, 20)
        Me.txt.TabIndex = 1
        '
        'lbl
        '
        Me.lbl.AutoSize = True
        Me.lbl.BackColor = System.Drawing.Color.Transparent
        Me.lbl.Dock = System.Windows.Forms.DockStyle.Left
        Me.lbl.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbl.Location = New System.Drawing.Point(0, 3)
        Me.lbl.Name = "lbl"
        Me.lbl.Padding = New System.Windows.Forms.Padding(0, 0, 3, 1)
        Me.lbl.Size = New System.Drawing.Size(3, 14)
        Me.lbl.TabIndex = 24
        Me.lbl.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlLabel
        '
        Me.pnlLabel.AutoSize = True
        Me.pnlLabel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlLabel.Controls.Add(Me.lbl)
        Me.pnlLabel.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlLabel.Location = New System.Drawing.Point(0, 0)
        Me.pnlLabel.Name = "pnlLabel"
        Me.pnlLabel.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.pnlLabel.Size = New System.Drawing.Size(3, 20)
        Me.pnlLabel.TabIndex = 25
        '
        'LabeledTextbox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.txt)
        Me.Controls.Add(Me.pnlLabel)
        Me.Name = "LabeledTextbox"
        Me.Size = New System.Drawing.Size(100, 20)
        Me.pnlLabel.ResumeLayout(False)
        Me.pnlLabel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txt As System.Windows.Forms.TextBox
    Friend WithEvents lbl As System.Windows.Forms.Label
    Friend WithEvents pnlLabel As System.Windows.Forms.Panel

End Class
