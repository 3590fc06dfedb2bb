<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LiveWindow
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LiveWindow))
        Me.cboServer = New System.Windows.Forms.ComboBox()
        Me.cboCamera = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblLive = New System.Windows.Forms.Label()
        Me.lblLayouts = New System.Windows.Forms.Label()
        Me.cboLayouts = New System.Windows.Forms.ComboBox()
        Me.TimerAspectAdjust = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'cboServer
        '
        Me.cboServer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboServer.FormattingEnabled = True
        resources.ApplyResources(Me.cboServer, "cboServer")
        Me.cboServer.Name = "cboServer"
        '
        'cboCamera
        '
        Me.cboCamera.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCamera.FormattingEnabled = True
        resources.ApplyResources(Me.cboCamera, "cboCamera")
        Me.cboCamera.Name = "cboCamera"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'lblLive
        '
        resources.ApplyResources(Me.lblLive, "lblLive")
        Me.lblLive.BackColor = System.Drawing.SystemColors.ControlText
        Me.lblLive.Name = "lblLive"
        Me.lblLive.Tag = "labelLive"
        '
        'lblLayouts
        '
        resources.ApplyResources(Me.lblLayouts, "lblLayouts")
        Me.lblLayouts.Name = "lblLayouts"
        '
        'cboLayouts
        '
        Me.cboLayouts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLayouts.FormattingEnabled = True
        resources.ApplyResources(Me.cboLayouts, "cboLayouts")
        Me.cboLayouts.Name = "cboLayouts"
        '
        'TimerAspectAdjust
        '
        Me.TimerAspectAdjust.Interval = 20
        '
        'LiveWindow
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.Controls.Add(Me.cboLayouts)
        Me.Controls.Add(Me.lblLayouts)
        Me.Controls.Add(Me.lblLive)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboCamera)
        Me.Controls.Add(Me.cboServer)
        Me.Name = "LiveWindow"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboServer As System.Windows.Forms.ComboBox
    Friend WithEvents cboCamera As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblLive As System.Windows.Forms.Label
    Friend WithEvents lblLayouts As System.Windows.Forms.Label
    Friend WithEvents cboLayouts As System.Windows.Forms.ComboBox
    Friend WithEvents TimerAspectAdjust As System.Windows.Forms.Timer

End Class
