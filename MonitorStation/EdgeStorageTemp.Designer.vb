<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EdgeStorageTemp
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
        Me.components = New System.ComponentModel.Container()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lstFinished = New System.Windows.Forms.ListView()
        Me.Information = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ProgressStatus = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lstOngoing = New System.Windows.Forms.ListView()
        Me.Information1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Progress1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Interval = 5000
        '
        'lstFinished
        '
        Me.lstFinished.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstFinished.AutoArrange = False
        Me.lstFinished.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Information, Me.ProgressStatus})
        Me.lstFinished.Location = New System.Drawing.Point(12, 59)
        Me.lstFinished.Name = "lstFinished"
        Me.lstFinished.Size = New System.Drawing.Size(910, 180)
        Me.lstFinished.TabIndex = 1
        Me.lstFinished.UseCompatibleStateImageBehavior = False
        '
        'Information
        '
        Me.Information.Text = "Information"
        Me.Information.Width = 600
        '
        'ProgressStatus
        '
        Me.ProgressStatus.Text = "Progress Status"
        Me.ProgressStatus.Width = 300
        '
        'lstOngoing
        '
        Me.lstOngoing.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstOngoing.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Information1, Me.Progress1})
        Me.lstOngoing.Location = New System.Drawing.Point(12, 263)
        Me.lstOngoing.Name = "lstOngoing"
        Me.lstOngoing.Size = New System.Drawing.Size(910, 383)
        Me.lstOngoing.TabIndex = 2
        Me.lstOngoing.UseCompatibleStateImageBehavior = False
        '
        'Information1
        '
        Me.Information1.Text = "Information"
        Me.Information1.Width = 600
        '
        'Progress1
        '
        Me.Progress1.Text = "Progress Status"
        Me.Progress1.Width = 300
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(598, 13)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(151, 23)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "Start"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(50, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Label1"
        '
        'EdgeStorageTemp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(937, 665)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.lstOngoing)
        Me.Controls.Add(Me.lstFinished)
        Me.Name = "EdgeStorageTemp"
        Me.Text = "EdgeStorageTEMP"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lstFinished As System.Windows.Forms.ListView
    Friend WithEvents Information As System.Windows.Forms.ColumnHeader
    Friend WithEvents ProgressStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents lstOngoing As System.Windows.Forms.ListView
    Friend WithEvents Information1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Progress1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
