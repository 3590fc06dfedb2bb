<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GenUnWarpWindow
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            UnwarpReleaseAll()

            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.PanelLocalView1 = New System.Windows.Forms.Panel()
        Me.PanelLocalView4 = New System.Windows.Forms.Panel()
        Me.PanelLocalView3 = New System.Windows.Forms.Panel()
        Me.PanelLocalView2 = New System.Windows.Forms.Panel()
        Me.PanelPanorama = New System.Windows.Forms.Panel()
        Me.TimerSelectedViewPTZ = New System.Windows.Forms.Timer(Me.components)
        Me.TimerPanorama = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'PanelLocalView1
        '
        Me.PanelLocalView1.BackColor = System.Drawing.SystemColors.ControlText
        Me.PanelLocalView1.Location = New System.Drawing.Point(0, 0)
        Me.PanelLocalView1.Name = "PanelLocalView1"
        Me.PanelLocalView1.Size = New System.Drawing.Size(240, 180)
        Me.PanelLocalView1.TabIndex = 0
        '
        'PanelLocalView4
        '
        Me.PanelLocalView4.BackColor = System.Drawing.SystemColors.ControlText
        Me.PanelLocalView4.Location = New System.Drawing.Point(240, 180)
        Me.PanelLocalView4.Name = "PanelLocalView4"
        Me.PanelLocalView4.Size = New System.Drawing.Size(240, 180)
        Me.PanelLocalView4.TabIndex = 2
        '
        'PanelLocalView3
        '
        Me.PanelLocalView3.BackColor = System.Drawing.SystemColors.ControlText
        Me.PanelLocalView3.Location = New System.Drawing.Point(0, 180)
        Me.PanelLocalView3.Name = "PanelLocalView3"
        Me.PanelLocalView3.Size = New System.Drawing.Size(240, 180)
        Me.PanelLocalView3.TabIndex = 1
        '
        'PanelLocalView2
        '
        Me.PanelLocalView2.BackColor = System.Drawing.SystemColors.ControlText
        Me.PanelLocalView2.Location = New System.Drawing.Point(240, 0)
        Me.PanelLocalView2.Name = "PanelLocalView2"
        Me.PanelLocalView2.Size = New System.Drawing.Size(240, 180)
        Me.PanelLocalView2.TabIndex = 1
        '
        'PanelPanorama
        '
        Me.PanelPanorama.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PanelPanorama.Location = New System.Drawing.Point(0, 90)
        Me.PanelPanorama.Name = "PanelPanorama"
        Me.PanelPanorama.Size = New System.Drawing.Size(480, 180)
        Me.PanelPanorama.TabIndex = 3
        Me.PanelPanorama.Visible = False
        '
        'GenUnWarpWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlText
        Me.ClientSize = New System.Drawing.Size(482, 361)
        Me.Controls.Add(Me.PanelPanorama)
        Me.Controls.Add(Me.PanelLocalView3)
        Me.Controls.Add(Me.PanelLocalView4)
        Me.Controls.Add(Me.PanelLocalView2)
        Me.Controls.Add(Me.PanelLocalView1)
        Me.Name = "GenUnWarpWindow"
        Me.Text = "GenUnWarpWindow"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelLocalView1 As System.Windows.Forms.Panel
    Friend WithEvents PanelLocalView2 As System.Windows.Forms.Panel
    Friend WithEvents PanelLocalView4 As System.Windows.Forms.Panel
    Friend WithEvents PanelLocalView3 As System.Windows.Forms.Panel
    Friend WithEvents PanelPanorama As System.Windows.Forms.Panel
    Friend WithEvents TimerSelectedViewPTZ As System.Windows.Forms.Timer
    Friend WithEvents TimerPanorama As System.Windows.Forms.Timer
End Class
