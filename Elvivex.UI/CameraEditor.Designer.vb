<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CameraEditor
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
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.gridCameras = New System.Windows.Forms.DataGridView()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LabeledTextbox7 = New Elvivex.UI.LabeledTextbox()
        Me.LabeledTextbox1 = New Elvivex.UI.LabeledTextbox()
        Me.LabeledTextbox2 = New Elvivex.UI.LabeledTextbox()
        Me.LabeledTextbox3 = New Elvivex.UI.LabeledTextbox()
        Me.LabeledTextbox4 = New Elvivex.UI.LabeledTextbox()
        Me.LabeledTextbox5 = New Elvivex.UI.LabeledTextbox()
        Me.LabeledTextbox6 = New Elvivex.UI.LabeledTextbox()
        Me.LabeledTextbox8 = New Elvivex.UI.LabeledTextbox()
        Me.LabeledTextbox9 = New Elvivex.UI.LabeledTextbox()
        Me.LabeledTextbox10 = New Elvivex.UI.LabeledTextbox()
        Me.LabeledTextbox11 = New Elvivex.UI.LabeledTextbox()
        Me.LabeledTextbox12 = New Elvivex.UI.LabeledTextbox()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboServer = New System.Windows.Forms.ComboBox()
        Me.Button4 = New System.Windows.Forms.Button()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridCameras, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(1231, 224)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Apply"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(545, 230)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 13
        Me.Button2.Text = "Cancel"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(464, 230)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 23)
        Me.Button3.TabIndex = 14
        Me.Button3.Text = "OK"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'CheckedListBox1
        '
        Me.CheckedListBox1.FormattingEnabled = True
        Me.CheckedListBox1.Location = New System.Drawing.Point(588, 51)
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.CheckedListBox1.Size = New System.Drawing.Size(120, 94)
        Me.CheckedListBox1.TabIndex = 15
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(588, 18)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(81, 17)
        Me.CheckBox1.TabIndex = 16
        Me.CheckBox1.Text = "CheckBox1"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(461, 16)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(121, 21)
        Me.ComboBox1.TabIndex = 17
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(461, 43)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(83, 20)
        Me.NumericUpDown1.TabIndex = 19
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(461, 70)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Label1"
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(365, 16)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(90, 17)
        Me.RadioButton1.TabIndex = 21
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "RadioButton1"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(365, 39)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(90, 17)
        Me.RadioButton2.TabIndex = 22
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "RadioButton2"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'gridCameras
        '
        Me.gridCameras.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridCameras.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridCameras.Location = New System.Drawing.Point(10, 52)
        Me.gridCameras.Name = "gridCameras"
        Me.gridCameras.RowHeadersVisible = False
        Me.gridCameras.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.gridCameras.Size = New System.Drawing.Size(728, 426)
        Me.gridCameras.TabIndex = 23
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Location = New System.Drawing.Point(463, 153)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(200, 20)
        Me.DateTimePicker1.TabIndex = 24
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(243, 177)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(200, 24)
        Me.FlowLayoutPanel1.TabIndex = 25
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(243, 142)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(200, 31)
        Me.GroupBox1.TabIndex = 26
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "GroupBox1"
        '
        'ListView2
        '
        Me.ListView2.Location = New System.Drawing.Point(238, 10)
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Size = New System.Drawing.Size(121, 35)
        Me.ListView2.TabIndex = 28
        Me.ListView2.UseCompatibleStateImageBehavior = False
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(238, 51)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(120, 30)
        Me.ListBox1.TabIndex = 29
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(243, 113)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(200, 23)
        Me.ProgressBar1.TabIndex = 30
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(243, 207)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(200, 46)
        Me.TableLayoutPanel1.TabIndex = 31
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Button4)
        Me.Panel1.Controls.Add(Me.LabeledTextbox7)
        Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.ProgressBar1)
        Me.Panel1.Controls.Add(Me.LabeledTextbox1)
        Me.Panel1.Controls.Add(Me.ListBox1)
        Me.Panel1.Controls.Add(Me.LabeledTextbox2)
        Me.Panel1.Controls.Add(Me.ListView2)
        Me.Panel1.Controls.Add(Me.LabeledTextbox3)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.LabeledTextbox4)
        Me.Panel1.Controls.Add(Me.FlowLayoutPanel1)
        Me.Panel1.Controls.Add(Me.LabeledTextbox5)
        Me.Panel1.Controls.Add(Me.DateTimePicker1)
        Me.Panel1.Controls.Add(Me.LabeledTextbox6)
        Me.Panel1.Controls.Add(Me.LabeledTextbox8)
        Me.Panel1.Controls.Add(Me.RadioButton2)
        Me.Panel1.Controls.Add(Me.LabeledTextbox9)
        Me.Panel1.Controls.Add(Me.RadioButton1)
        Me.Panel1.Controls.Add(Me.LabeledTextbox10)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.LabeledTextbox11)
        Me.Panel1.Controls.Add(Me.NumericUpDown1)
        Me.Panel1.Controls.Add(Me.LabeledTextbox12)
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel1.Controls.Add(Me.ComboBox1)
        Me.Panel1.Controls.Add(Me.Button3)
        Me.Panel1.Controls.Add(Me.CheckBox1)
        Me.Panel1.Controls.Add(Me.CheckedListBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(10, 478)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(728, 274)
        Me.Panel1.TabIndex = 32
        '
        'LabeledTextbox7
        '
        Me.LabeledTextbox7.BackColor = System.Drawing.Color.Transparent
        Me.LabeledTextbox7.LabelText = "Recording Type"
        Me.LabeledTextbox7.LabelWidth = 175
        Me.LabeledTextbox7.Location = New System.Drawing.Point(14, 133)
        Me.LabeledTextbox7.Name = "LabeledTextbox7"
        Me.LabeledTextbox7.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.LabeledTextbox7.Size = New System.Drawing.Size(200, 20)
        Me.LabeledTextbox7.TabIndex = 7
        '
        'LabeledTextbox1
        '
        Me.LabeledTextbox1.BackColor = System.Drawing.Color.Transparent
        Me.LabeledTextbox1.LabelText = "Manufacturer"
        Me.LabeledTextbox1.LabelWidth = 175
        Me.LabeledTextbox1.Location = New System.Drawing.Point(14, 13)
        Me.LabeledTextbox1.Name = "LabeledTextbox1"
        Me.LabeledTextbox1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.LabeledTextbox1.Size = New System.Drawing.Size(200, 20)
        Me.LabeledTextbox1.TabIndex = 1
        '
        'LabeledTextbox2
        '
        Me.LabeledTextbox2.BackColor = System.Drawing.Color.Transparent
        Me.LabeledTextbox2.LabelText = "Model"
        Me.LabeledTextbox2.LabelWidth = 175
        Me.LabeledTextbox2.Location = New System.Drawing.Point(14, 33)
        Me.LabeledTextbox2.Name = "LabeledTextbox2"
        Me.LabeledTextbox2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.LabeledTextbox2.Size = New System.Drawing.Size(200, 20)
        Me.LabeledTextbox2.TabIndex = 2
        '
        'LabeledTextbox3
        '
        Me.LabeledTextbox3.BackColor = System.Drawing.Color.Transparent
        Me.LabeledTextbox3.LabelText = "IP Address"
        Me.LabeledTextbox3.LabelWidth = 175
        Me.LabeledTextbox3.Location = New System.Drawing.Point(14, 53)
        Me.LabeledTextbox3.Name = "LabeledTextbox3"
        Me.LabeledTextbox3.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.LabeledTextbox3.Size = New System.Drawing.Size(200, 20)
        Me.LabeledTextbox3.TabIndex = 3
        '
        'LabeledTextbox4
        '
        Me.LabeledTextbox4.BackColor = System.Drawing.Color.Transparent
        Me.LabeledTextbox4.LabelText = "User Name"
        Me.LabeledTextbox4.LabelWidth = 175
        Me.LabeledTextbox4.Location = New System.Drawing.Point(14, 73)
        Me.LabeledTextbox4.Name = "LabeledTextbox4"
        Me.LabeledTextbox4.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.LabeledTextbox4.Size = New System.Drawing.Size(200, 20)
        Me.LabeledTextbox4.TabIndex = 4
        '
        'LabeledTextbox5
        '
        Me.LabeledTextbox5.BackColor = System.Drawing.Color.Transparent
        Me.LabeledTextbox5.LabelText = "Password"
        Me.LabeledTextbox5.LabelWidth = 175
        Me.LabeledTextbox5.Location = New System.Drawing.Point(14, 93)
        Me.LabeledTextbox5.Name = "LabeledTextbox5"
        Me.LabeledTextbox5.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.LabeledTextbox5.Size = New System.Drawing.Size(200, 20)
        Me.LabeledTextbox5.TabIndex = 5
        '
        'LabeledTextbox6
        '
        Me.LabeledTextbox6.BackColor = System.Drawing.Color.Transparent
        Me.LabeledTextbox6.LabelText = "Record (FPS)"
        Me.LabeledTextbox6.LabelWidth = 175
        Me.LabeledTextbox6.Location = New System.Drawing.Point(14, 113)
        Me.LabeledTextbox6.Name = "LabeledTextbox6"
        Me.LabeledTextbox6.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.LabeledTextbox6.Size = New System.Drawing.Size(200, 20)
        Me.LabeledTextbox6.TabIndex = 6
        '
        'LabeledTextbox8
        '
        Me.LabeledTextbox8.BackColor = System.Drawing.Color.Transparent
        Me.LabeledTextbox8.LabelText = "Capture Format"
        Me.LabeledTextbox8.LabelWidth = 175
        Me.LabeledTextbox8.Location = New System.Drawing.Point(14, 153)
        Me.LabeledTextbox8.Name = "LabeledTextbox8"
        Me.LabeledTextbox8.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.LabeledTextbox8.Size = New System.Drawing.Size(200, 20)
        Me.LabeledTextbox8.TabIndex = 8
        '
        'LabeledTextbox9
        '
        Me.LabeledTextbox9.BackColor = System.Drawing.Color.Transparent
        Me.LabeledTextbox9.LabelText = "Server Side Motion Detection"
        Me.LabeledTextbox9.LabelWidth = 175
        Me.LabeledTextbox9.Location = New System.Drawing.Point(14, 173)
        Me.LabeledTextbox9.Name = "LabeledTextbox9"
        Me.LabeledTextbox9.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.LabeledTextbox9.Size = New System.Drawing.Size(200, 20)
        Me.LabeledTextbox9.TabIndex = 9
        '
        'LabeledTextbox10
        '
        Me.LabeledTextbox10.BackColor = System.Drawing.Color.Transparent
        Me.LabeledTextbox10.LabelText = "Camera Side Motion Detection"
        Me.LabeledTextbox10.LabelWidth = 175
        Me.LabeledTextbox10.Location = New System.Drawing.Point(14, 193)
        Me.LabeledTextbox10.Name = "LabeledTextbox10"
        Me.LabeledTextbox10.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.LabeledTextbox10.Size = New System.Drawing.Size(200, 20)
        Me.LabeledTextbox10.TabIndex = 10
        '
        'LabeledTextbox11
        '
        Me.LabeledTextbox11.BackColor = System.Drawing.Color.Transparent
        Me.LabeledTextbox11.LabelText = "Image Location"
        Me.LabeledTextbox11.LabelWidth = 175
        Me.LabeledTextbox11.Location = New System.Drawing.Point(14, 213)
        Me.LabeledTextbox11.Name = "LabeledTextbox11"
        Me.LabeledTextbox11.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.LabeledTextbox11.Size = New System.Drawing.Size(200, 20)
        Me.LabeledTextbox11.TabIndex = 11
        '
        'LabeledTextbox12
        '
        Me.LabeledTextbox12.BackColor = System.Drawing.Color.Transparent
        Me.LabeledTextbox12.LabelText = "Max File Size (MB)"
        Me.LabeledTextbox12.LabelWidth = 175
        Me.LabeledTextbox12.Location = New System.Drawing.Point(14, 233)
        Me.LabeledTextbox12.Name = "LabeledTextbox12"
        Me.LabeledTextbox12.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.LabeledTextbox12.Size = New System.Drawing.Size(200, 20)
        Me.LabeledTextbox12.TabIndex = 12
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.Label2)
        Me.pnlTop.Controls.Add(Me.cboServer)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(10, 10)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(728, 42)
        Me.pnlTop.TabIndex = 33
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Server"
        '
        'cboServer
        '
        Me.cboServer.FormattingEnabled = True
        Me.cboServer.Location = New System.Drawing.Point(55, 11)
        Me.cboServer.Name = "cboServer"
        Me.cboServer.Size = New System.Drawing.Size(260, 21)
        Me.cboServer.TabIndex = 0
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(626, 230)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(75, 23)
        Me.Button4.TabIndex = 32
        Me.Button4.Text = "Apply"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'CameraEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(748, 762)
        Me.Controls.Add(Me.gridCameras)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlTop)
        Me.Name = "CameraEditor"
        Me.Padding = New System.Windows.Forms.Padding(10)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Camera Editor"
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridCameras, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents LabeledTextbox1 As Elvivex.UI.LabeledTextbox
    Friend WithEvents LabeledTextbox2 As Elvivex.UI.LabeledTextbox
    Friend WithEvents LabeledTextbox3 As Elvivex.UI.LabeledTextbox
    Friend WithEvents LabeledTextbox4 As Elvivex.UI.LabeledTextbox
    Friend WithEvents LabeledTextbox5 As Elvivex.UI.LabeledTextbox
    Friend WithEvents LabeledTextbox6 As Elvivex.UI.LabeledTextbox
    Friend WithEvents LabeledTextbox7 As Elvivex.UI.LabeledTextbox
    Friend WithEvents LabeledTextbox8 As Elvivex.UI.LabeledTextbox
    Friend WithEvents LabeledTextbox9 As Elvivex.UI.LabeledTextbox
    Friend WithEvents LabeledTextbox10 As Elvivex.UI.LabeledTextbox
    Friend WithEvents LabeledTextbox11 As Elvivex.UI.LabeledTextbox
    Friend WithEvents LabeledTextbox12 As Elvivex.UI.LabeledTextbox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents gridCameras As System.Windows.Forms.DataGridView
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboServer As System.Windows.Forms.ComboBox
    Friend WithEvents Button4 As System.Windows.Forms.Button

End Class
