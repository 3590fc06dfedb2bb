<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UnWarpWindow
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            Me.ReleaseAll()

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UnWarpWindow))
        Me.PanelDisp = New System.Windows.Forms.Panel()
        Me.SuspendLayout()
        '
        'PanelDisp
        '
        resources.ApplyResources(Me.PanelDisp, "PanelDisp")
        Me.PanelDisp.BackColor = System.Drawing.Color.Black
        Me.PanelDisp.Name = "PanelDisp"
        '
        'UnWarpWindow
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.Controls.Add(Me.PanelDisp)
        Me.Name = "UnWarpWindow"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelDisp As System.Windows.Forms.Panel
End Class
