<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SearchNode
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SearchNode))
        Me.pnlTitle = New System.Windows.Forms.Panel()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.picMaxMin = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.rdoCamera = New System.Windows.Forms.RadioButton()
        Me.rdoServer = New System.Windows.Forms.RadioButton()
        Me.rdoAll = New System.Windows.Forms.RadioButton()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.pnlTitle.SuspendLayout()
        CType(Me.picMaxMin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlTitle
        '
        Me.pnlTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(217, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(229, Byte), Integer))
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
        Me.picMaxMin.BackColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.picMaxMin.Name = "picMaxMin"
        Me.picMaxMin.TabStop = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Name = "Label1"
        '
        'txtSearch
        '
        resources.ApplyResources(Me.txtSearch, "txtSearch")
        Me.txtSearch.Name = "txtSearch"
        '
        'rdoCamera
        '
        resources.ApplyResources(Me.rdoCamera, "rdoCamera")
        Me.rdoCamera.Checked = True
        Me.rdoCamera.ForeColor = System.Drawing.Color.Black
        Me.rdoCamera.Name = "rdoCamera"
        Me.rdoCamera.TabStop = True
        Me.rdoCamera.UseVisualStyleBackColor = True
        '
        'rdoServer
        '
        resources.ApplyResources(Me.rdoServer, "rdoServer")
        Me.rdoServer.ForeColor = System.Drawing.Color.Black
        Me.rdoServer.Name = "rdoServer"
        Me.rdoServer.TabStop = True
        Me.rdoServer.UseVisualStyleBackColor = True
        '
        'rdoAll
        '
        resources.ApplyResources(Me.rdoAll, "rdoAll")
        Me.rdoAll.ForeColor = System.Drawing.Color.Black
        Me.rdoAll.Name = "rdoAll"
        Me.rdoAll.TabStop = True
        Me.rdoAll.UseVisualStyleBackColor = True
        '
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.ForeColor = System.Drawing.Color.Black
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'SearchNode
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.rdoAll)
        Me.Controls.Add(Me.rdoServer)
        Me.Controls.Add(Me.rdoCamera)
        Me.Controls.Add(Me.txtSearch)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.pnlTitle)
        Me.Name = "SearchNode"
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        CType(Me.picMaxMin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlTitle As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents picMaxMin As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents rdoCamera As System.Windows.Forms.RadioButton
    Friend WithEvents rdoServer As System.Windows.Forms.RadioButton
    Friend WithEvents rdoAll As System.Windows.Forms.RadioButton
    Friend WithEvents btnSearch As System.Windows.Forms.Button

End Class
