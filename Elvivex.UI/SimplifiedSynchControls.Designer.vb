<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SimplifiedSynchControls
    Inherits System.Windows.Forms.UserControl

    'SimplifiedSynchControls overrides dispose to clean up the component list.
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
        Me.picRevFF = New System.Windows.Forms.PictureBox()
        Me.picFF = New System.Windows.Forms.PictureBox()
        Me.picPause = New System.Windows.Forms.PictureBox()
        Me.picBackwards = New System.Windows.Forms.PictureBox()
        Me.picgo = New System.Windows.Forms.PictureBox()
        CType(Me.picRevFF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPause, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBackwards, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picgo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picRevFF
        '
        Me.picRevFF.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picRevFF.Location = New System.Drawing.Point(261, 3)
        Me.picRevFF.Name = "picRevFF"
        Me.picRevFF.Size = New System.Drawing.Size(24, 24)
        Me.picRevFF.TabIndex = 116
        Me.picRevFF.TabStop = False
        Me.picRevFF.Tag = "1"
        Me.picRevFF.Visible = False
        '
        'picFF
        '
        Me.picFF.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picFF.Location = New System.Drawing.Point(381, 3)
        Me.picFF.Name = "picFF"
        Me.picFF.Size = New System.Drawing.Size(24, 24)
        Me.picFF.TabIndex = 115
        Me.picFF.TabStop = False
        Me.picFF.Tag = "1"
        Me.picFF.Visible = False
        '
        'picPause
        '
        Me.picPause.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picPause.Location = New System.Drawing.Point(321, 3)
        Me.picPause.Name = "picPause"
        Me.picPause.Size = New System.Drawing.Size(24, 24)
        Me.picPause.TabIndex = 114
        Me.picPause.TabStop = False
        Me.picPause.Tag = "1"
        '
        'picBackwards
        '
        Me.picBackwards.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picBackwards.Location = New System.Drawing.Point(291, 3)
        Me.picBackwards.Name = "picBackwards"
        Me.picBackwards.Size = New System.Drawing.Size(24, 24)
        Me.picBackwards.TabIndex = 113
        Me.picBackwards.TabStop = False
        Me.picBackwards.Tag = "2"
        '
        'picgo
        '
        Me.picgo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picgo.Location = New System.Drawing.Point(351, 3)
        Me.picgo.Name = "picgo"
        Me.picgo.Size = New System.Drawing.Size(24, 24)
        Me.picgo.TabIndex = 112
        Me.picgo.TabStop = False
        Me.picgo.Tag = "1"
        '
        'SimplifiedSynchControls
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.picRevFF)
        Me.Controls.Add(Me.picFF)
        Me.Controls.Add(Me.picPause)
        Me.Controls.Add(Me.picBackwards)
        Me.Controls.Add(Me.picgo)
        Me.Name = "SimplifiedSynchControls"
        Me.Size = New System.Drawing.Size(728, 39)
        CType(Me.picRevFF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPause, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBackwards, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picgo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents picRevFF As System.Windows.Forms.PictureBox
    Friend WithEvents picFF As System.Windows.Forms.PictureBox
    Friend WithEvents picPause As System.Windows.Forms.PictureBox
    Friend WithEvents picBackwards As System.Windows.Forms.PictureBox
    Friend WithEvents picgo As System.Windows.Forms.PictureBox

End Class
