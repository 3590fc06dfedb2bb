<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FileBrowser
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FileBrowser))
        Me.pnlTitle = New System.Windows.Forms.Panel
        Me.lblTitle = New System.Windows.Forms.Label
        Me.picMaxMin = New System.Windows.Forms.PictureBox
        Me.tvNetwork = New System.Windows.Forms.TreeView
        Me.txtDirectory = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.picBrowse = New System.Windows.Forms.PictureBox
        Me.picLoad = New System.Windows.Forms.PictureBox
        Me.pnlTitle.SuspendLayout()
        CType(Me.picMaxMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBrowse, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLoad, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlTitle
        '
        Me.pnlTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlTitle.Controls.Add(Me.lblTitle)
        Me.pnlTitle.Controls.Add(Me.picMaxMin)
        resources.ApplyResources(Me.pnlTitle, "pnlTitle")
        Me.pnlTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.pnlTitle.Name = "pnlTitle"
        '
        'lblTitle
        '
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        Me.lblTitle.ForeColor = System.Drawing.Color.Black
        Me.lblTitle.Name = "lblTitle"
        '
        'picMaxMin
        '
        resources.ApplyResources(Me.picMaxMin, "picMaxMin")
        Me.picMaxMin.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.picMaxMin.Name = "picMaxMin"
        Me.picMaxMin.TabStop = False
        '
        'tvNetwork
        '
        resources.ApplyResources(Me.tvNetwork, "tvNetwork")
        Me.tvNetwork.ForeColor = System.Drawing.Color.Black
        Me.tvNetwork.Name = "tvNetwork"
        '
        'txtDirectory
        '
        resources.ApplyResources(Me.txtDirectory, "txtDirectory")
        Me.txtDirectory.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.txtDirectory.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.txtDirectory.Name = "txtDirectory"
        Me.txtDirectory.TabStop = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Name = "Label1"
        '
        'picBrowse
        '
        resources.ApplyResources(Me.picBrowse, "picBrowse")
        Me.picBrowse.Name = "picBrowse"
        Me.picBrowse.TabStop = False
        '
        'picLoad
        '
        Me.picLoad.BackColor = System.Drawing.Color.Silver
        resources.ApplyResources(Me.picLoad, "picLoad")
        Me.picLoad.Name = "picLoad"
        Me.picLoad.TabStop = False
        '
        'FileBrowser
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.Controls.Add(Me.picLoad)
        Me.Controls.Add(Me.picBrowse)
        Me.Controls.Add(Me.tvNetwork)
        Me.Controls.Add(Me.txtDirectory)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.pnlTitle)
        Me.Name = "FileBrowser"
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        CType(Me.picMaxMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBrowse, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLoad, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlTitle As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents picMaxMin As System.Windows.Forms.PictureBox
    Friend WithEvents tvNetwork As System.Windows.Forms.TreeView
    Friend WithEvents txtDirectory As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents picBrowse As System.Windows.Forms.PictureBox
    Friend WithEvents picLoad As System.Windows.Forms.PictureBox

End Class
