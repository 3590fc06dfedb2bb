Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IntegratedSynchPlayer
    Inherits System.Windows.Forms.Form
    Friend WithEvents vdcControl As Global.Elvivex.UI.VideoDisplayControl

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
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.vdcControl = New Elvivex.UI.VideoDisplayControl()
        Me.tmrUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(997, 505)
        Me.pnlMain.TabIndex = 1
        '
        'vdcControl
        '
        Me.vdcControl.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.vdcControl.CurrentPositionMinutes = 720
        Me.vdcControl.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.vdcControl.Location = New System.Drawing.Point(0, 505)
        Me.vdcControl.Name = "vdcControl"
        Me.vdcControl.Size = New System.Drawing.Size(997, 145)
        Me.vdcControl.TabIndex = 0
        '
        'tmrUpdate
        '
        Me.tmrUpdate.Enabled = True
        Me.tmrUpdate.Interval = 15000
        '
        'IntegratedSynchPlayer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(997, 650)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.vdcControl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "IntegratedSynchPlayer"
        Me.Text = "IntegratedSynchPlayer"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents tmrUpdate As System.Windows.Forms.Timer
End Class
