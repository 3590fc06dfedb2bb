<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MonitorLogin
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MonitorLogin))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtUserName = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOptions = New System.Windows.Forms.Button()
        Me.grpOptions = New System.Windows.Forms.GroupBox()
        Me.numPort = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtServerIP = New System.Windows.Forms.TextBox()
        Me.rdoLoginServer = New System.Windows.Forms.RadioButton()
        Me.btnDatabase = New System.Windows.Forms.Button()
        Me.txtDatabase = New System.Windows.Forms.TextBox()
        Me.rdoDatabase = New System.Windows.Forms.RadioButton()
        Me.chkWindowsLogin = New System.Windows.Forms.CheckBox()
        Me.cboDomain = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.txtLocation = New System.Windows.Forms.TextBox()
        Me.rdoUser = New System.Windows.Forms.RadioButton()
        Me.rdoUseLocal = New System.Windows.Forms.RadioButton()
        Me.grpOptions.SuspendLayout()
        CType(Me.numPort, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        'txtUserName
        '
        resources.ApplyResources(Me.txtUserName, "txtUserName")
        Me.txtUserName.Name = "txtUserName"
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'txtPassword
        '
        Me.txtPassword.AcceptsReturn = True
        resources.ApplyResources(Me.txtPassword, "txtPassword")
        Me.txtPassword.Name = "txtPassword"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOptions
        '
        resources.ApplyResources(Me.btnOptions, "btnOptions")
        Me.btnOptions.Name = "btnOptions"
        Me.btnOptions.UseVisualStyleBackColor = True
        '
        'grpOptions
        '
        resources.ApplyResources(Me.grpOptions, "grpOptions")
        Me.grpOptions.Controls.Add(Me.numPort)
        Me.grpOptions.Controls.Add(Me.Label5)
        Me.grpOptions.Controls.Add(Me.txtServerIP)
        Me.grpOptions.Controls.Add(Me.rdoLoginServer)
        Me.grpOptions.Controls.Add(Me.btnDatabase)
        Me.grpOptions.Controls.Add(Me.txtDatabase)
        Me.grpOptions.Controls.Add(Me.rdoDatabase)
        Me.grpOptions.Controls.Add(Me.chkWindowsLogin)
        Me.grpOptions.Controls.Add(Me.cboDomain)
        Me.grpOptions.Controls.Add(Me.Label4)
        Me.grpOptions.Controls.Add(Me.Label3)
        Me.grpOptions.Controls.Add(Me.btnBrowse)
        Me.grpOptions.Controls.Add(Me.txtLocation)
        Me.grpOptions.Controls.Add(Me.rdoUser)
        Me.grpOptions.Controls.Add(Me.rdoUseLocal)
        Me.grpOptions.ForeColor = System.Drawing.Color.Black
        Me.grpOptions.Name = "grpOptions"
        Me.grpOptions.TabStop = False
        '
        'numPort
        '
        resources.ApplyResources(Me.numPort, "numPort")
        Me.numPort.Maximum = New Decimal(New Integer() {65000, 0, 0, 0})
        Me.numPort.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numPort.Name = "numPort"
        Me.numPort.Value = New Decimal(New Integer() {4011, 0, 0, 0})
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'txtServerIP
        '
        resources.ApplyResources(Me.txtServerIP, "txtServerIP")
        Me.txtServerIP.Name = "txtServerIP"
        '
        'rdoLoginServer
        '
        resources.ApplyResources(Me.rdoLoginServer, "rdoLoginServer")
        Me.rdoLoginServer.Name = "rdoLoginServer"
        Me.rdoLoginServer.TabStop = True
        Me.rdoLoginServer.UseVisualStyleBackColor = True
        '
        'btnDatabase
        '
        resources.ApplyResources(Me.btnDatabase, "btnDatabase")
        Me.btnDatabase.Name = "btnDatabase"
        Me.btnDatabase.UseVisualStyleBackColor = True
        '
        'txtDatabase
        '
        resources.ApplyResources(Me.txtDatabase, "txtDatabase")
        Me.txtDatabase.Name = "txtDatabase"
        Me.txtDatabase.TabStop = False
        '
        'rdoDatabase
        '
        resources.ApplyResources(Me.rdoDatabase, "rdoDatabase")
        Me.rdoDatabase.Name = "rdoDatabase"
        Me.rdoDatabase.TabStop = True
        Me.rdoDatabase.UseVisualStyleBackColor = True
        '
        'chkWindowsLogin
        '
        resources.ApplyResources(Me.chkWindowsLogin, "chkWindowsLogin")
        Me.chkWindowsLogin.Name = "chkWindowsLogin"
        Me.chkWindowsLogin.TabStop = False
        Me.chkWindowsLogin.UseVisualStyleBackColor = True
        '
        'cboDomain
        '
        Me.cboDomain.FormattingEnabled = True
        resources.ApplyResources(Me.cboDomain, "cboDomain")
        Me.cboDomain.Name = "cboDomain"
        Me.cboDomain.TabStop = False
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'btnBrowse
        '
        resources.ApplyResources(Me.btnBrowse, "btnBrowse")
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.TabStop = False
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtLocation
        '
        resources.ApplyResources(Me.txtLocation, "txtLocation")
        Me.txtLocation.Name = "txtLocation"
        Me.txtLocation.TabStop = False
        '
        'rdoUser
        '
        resources.ApplyResources(Me.rdoUser, "rdoUser")
        Me.rdoUser.Name = "rdoUser"
        Me.rdoUser.UseVisualStyleBackColor = True
        '
        'rdoUseLocal
        '
        resources.ApplyResources(Me.rdoUseLocal, "rdoUseLocal")
        Me.rdoUseLocal.Checked = True
        Me.rdoUseLocal.Name = "rdoUseLocal"
        Me.rdoUseLocal.TabStop = True
        Me.rdoUseLocal.UseVisualStyleBackColor = True
        '
        'MonitorLogin
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.grpOptions)
        Me.Controls.Add(Me.btnOptions)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtUserName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MonitorLogin"
        Me.TopMost = True
        Me.grpOptions.ResumeLayout(False)
        Me.grpOptions.PerformLayout()
        CType(Me.numPort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOptions As System.Windows.Forms.Button
    Friend WithEvents grpOptions As System.Windows.Forms.GroupBox
    Friend WithEvents rdoUseLocal As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtLocation As System.Windows.Forms.TextBox
    Friend WithEvents rdoUser As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboDomain As System.Windows.Forms.ComboBox
    Friend WithEvents chkWindowsLogin As System.Windows.Forms.CheckBox
    Friend WithEvents btnDatabase As System.Windows.Forms.Button
    Friend WithEvents txtDatabase As System.Windows.Forms.TextBox
    Friend WithEvents rdoDatabase As System.Windows.Forms.RadioButton
    Friend WithEvents txtServerIP As System.Windows.Forms.TextBox
    Friend WithEvents rdoLoginServer As System.Windows.Forms.RadioButton
    Friend WithEvents numPort As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As Label
End Class
