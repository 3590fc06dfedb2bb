<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LPRActivation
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSerialNumber = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtKey4 = New System.Windows.Forms.TextBox()
        Me.txtKey3 = New System.Windows.Forms.TextBox()
        Me.txtKey2 = New System.Windows.Forms.TextBox()
        Me.txtKey1 = New System.Windows.Forms.TextBox()
        Me.lblTechSupport = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnTest = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(173, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(273, 17)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "License Plate Recognition Activation"
        '
        'txtSerialNumber
        '
        Me.txtSerialNumber.Location = New System.Drawing.Point(205, 116)
        Me.txtSerialNumber.MaxLength = 5
        Me.txtSerialNumber.Name = "txtSerialNumber"
        Me.txtSerialNumber.ReadOnly = True
        Me.txtSerialNumber.Size = New System.Drawing.Size(100, 20)
        Me.txtSerialNumber.TabIndex = 22
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(128, 119)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(71, 13)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Serial number"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label11
        '
        Me.Label11.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label11.Location = New System.Drawing.Point(6, 177)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(193, 17)
        Me.Label11.TabIndex = 44
        Me.Label11.Text = "Activation Code"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtKey4
        '
        Me.txtKey4.Location = New System.Drawing.Point(337, 174)
        Me.txtKey4.MaxLength = 4
        Me.txtKey4.Name = "txtKey4"
        Me.txtKey4.Size = New System.Drawing.Size(40, 20)
        Me.txtKey4.TabIndex = 43
        '
        'txtKey3
        '
        Me.txtKey3.Location = New System.Drawing.Point(293, 174)
        Me.txtKey3.MaxLength = 4
        Me.txtKey3.Name = "txtKey3"
        Me.txtKey3.Size = New System.Drawing.Size(40, 20)
        Me.txtKey3.TabIndex = 42
        '
        'txtKey2
        '
        Me.txtKey2.Location = New System.Drawing.Point(249, 174)
        Me.txtKey2.MaxLength = 4
        Me.txtKey2.Name = "txtKey2"
        Me.txtKey2.Size = New System.Drawing.Size(40, 20)
        Me.txtKey2.TabIndex = 41
        '
        'txtKey1
        '
        Me.txtKey1.Location = New System.Drawing.Point(205, 174)
        Me.txtKey1.MaxLength = 4
        Me.txtKey1.Name = "txtKey1"
        Me.txtKey1.Size = New System.Drawing.Size(40, 20)
        Me.txtKey1.TabIndex = 40
        '
        'lblTechSupport
        '
        Me.lblTechSupport.AutoSize = True
        Me.lblTechSupport.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTechSupport.Location = New System.Drawing.Point(95, 149)
        Me.lblTechSupport.Name = "lblTechSupport"
        Me.lblTechSupport.Size = New System.Drawing.Size(404, 13)
        Me.lblTechSupport.TabIndex = 38
        Me.lblTechSupport.Text = "Call Technical support at: (555) 010-0199 Monday – Friday, 8:30AM to 6:30 PM CST"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label6.Location = New System.Drawing.Point(99, 92)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(486, 13)
        Me.Label6.TabIndex = 36
        Me.Label6.Text = "Please call technical support to activate your LPR license.  Be prepared with the" & _
            " following information:"
        '
        'btnTest
        '
        Me.btnTest.Location = New System.Drawing.Point(383, 172)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(75, 23)
        Me.btnTest.TabIndex = 45
        Me.btnTest.Text = "Test"
        Me.btnTest.UseVisualStyleBackColor = True
        '
        'LPRActivation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(616, 352)
        Me.Controls.Add(Me.btnTest)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txtKey4)
        Me.Controls.Add(Me.txtKey3)
        Me.Controls.Add(Me.txtKey2)
        Me.Controls.Add(Me.txtKey1)
        Me.Controls.Add(Me.lblTechSupport)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtSerialNumber)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "LPRActivation"
        Me.Text = "LPRActivation"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtSerialNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtKey4 As System.Windows.Forms.TextBox
    Friend WithEvents txtKey3 As System.Windows.Forms.TextBox
    Friend WithEvents txtKey2 As System.Windows.Forms.TextBox
    Friend WithEvents txtKey1 As System.Windows.Forms.TextBox
    Friend WithEvents lblTechSupport As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnTest As System.Windows.Forms.Button
End Class
