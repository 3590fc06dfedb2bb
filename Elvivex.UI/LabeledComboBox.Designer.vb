<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LabeledComboBox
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
        Me.cbo = New System.Windows.Forms.ComboBox()
        Me.lbl = New System.Windows.Forms.Label()
        Me.pnlLabel = New System.Windows.Forms.Panel()
        Me.pnlLabel.SuspendLayout()
        Me.SuspendLayout()
        '
        'cbo
        '
        Me.cbo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbo.FormattingEnabled = True
        Me.cbo.Location = New System.Drawing.Point(5, 0)
        Me.cbo.Name = "cbo"
        Me.cbo.Size = New System.Drawing.Size(95, 21)
        Me.cbo.TabIndex = 0
        '
        'lbl
        '
        Me.lbl.AutoSize = True
        Me.lbl.Dock = System.Windows.Forms.DockStyle.Left
        Me.lbl.Location = New System.Drawing.Point(0, 0)
        Me.lbl.Name = "lbl"
        Me.lbl.Size = New System.Drawing.Size(5, 25)
        Me.lbl.TabIndex = 1
        '
        'pnlLabel
        '
        Me.pnlLabel.AutoSize = True
        Me.pnlLabel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlLabel.Controls.Add(Me.lbl)
        Me.pnlLabel.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlLabel.Location = New System.Drawing.Point(0, 0)
        Me.pnlLabel.Name = "pnlLabel"
        Me.pnlLabel.Size = New System.Drawing.Size(5, 25)
        Me.pnlLabel.TabIndex = 2
        '
        'LabeledComboBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cbo)
        Me.Controls.Add(Me.pnlLabel)
        Me.Name = "LabeledComboBox"
        Me.Size = New System.Drawing.Size(100, 25)
        Me.pnlLabel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cbo As System.Windows.Forms.ComboBox
    Friend WithEvents lbl As System.Windows.Forms.Label
    Friend WithEvents pnlLabel As System.Windows.Forms.Panel

End Class
