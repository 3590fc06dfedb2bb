<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChangeRecordType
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ChangeRecordType))
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtCameraName = New System.Windows.Forms.TextBox
        Me.rdoOff = New System.Windows.Forms.RadioButton
        Me.rdoMotion = New System.Windows.Forms.RadioButton
        Me.rdoAlways = New System.Windows.Forms.RadioButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtCameraName
        '
        resources.ApplyResources(Me.txtCameraName, "txtCameraName")
        Me.txtCameraName.Name = "txtCameraName"
        Me.txtCameraName.ReadOnly = True
        '
        'rdoOff
        '
        resources.ApplyResources(Me.rdoOff, "rdoOff")
        Me.rdoOff.Name = "rdoOff"
        Me.rdoOff.TabStop = True
        Me.rdoOff.UseVisualStyleBackColor = True
        '
        'rdoMotion
        '
        resources.ApplyResources(Me.rdoMotion, "rdoMotion")
        Me.rdoMotion.Name = "rdoMotion"
        Me.rdoMotion.TabStop = True
        Me.rdoMotion.UseVisualStyleBackColor = True
        '
        'rdoAlways
        '
        resources.ApplyResources(Me.rdoAlways, "rdoAlways")
        Me.rdoAlways.Name = "rdoAlways"
        Me.rdoAlways.TabStop = True
        Me.rdoAlways.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.rdoOff)
        Me.Panel1.Controls.Add(Me.rdoAlways)
        Me.Panel1.Controls.Add(Me.rdoMotion)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'ChangeRecordType
        '
        Me.AcceptButton = Me.btnOk
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.txtCameraName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ChangeRecordType"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtCameraName As System.Windows.Forms.TextBox
    Friend WithEvents rdoOff As System.Windows.Forms.RadioButton
    Friend WithEvents rdoMotion As System.Windows.Forms.RadioButton
    Friend WithEvents rdoAlways As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
