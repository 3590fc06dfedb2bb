<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class GeneralMediaClip
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            StopAll()
            If ClipProgressTimer IsNot Nothing Then
                ClipProgressTimer.Dispose()
            End If
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If

        Catch ex As Exception
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents rdoPlayer As System.Windows.Forms.RadioButton
    Friend WithEvents rdoFile As System.Windows.Forms.RadioButton
    Friend WithEvents txtFolderName As System.Windows.Forms.TextBox
    Friend WithEvents btnSaveFile As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents m_ProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents grpRecord As System.Windows.Forms.GroupBox
    Friend WithEvents chkWatermark As System.Windows.Forms.CheckBox
    Friend WithEvents chkWholeFile As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents nmdEndPos As System.Windows.Forms.NumericUpDown
    Friend WithEvents nmdStartPos As System.Windows.Forms.NumericUpDown
    Friend WithEvents ClipProgressTimer As System.Windows.Forms.Timer
    Friend WithEvents EndPosLabel As System.Windows.Forms.Label
    Friend WithEvents StartPosLabel As System.Windows.Forms.Label
    Friend WithEvents StartUnitLabel As System.Windows.Forms.Label
    Friend WithEvents EndUnitLabel As System.Windows.Forms.Label
    Friend WithEvents chkForceMjpgVideoClip As System.Windows.Forms.CheckBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GeneralMediaClip))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtFolderExe = New System.Windows.Forms.TextBox()
        Me.btnBrowse2 = New System.Windows.Forms.Button()
        Me.txtFileExe = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtPassword2 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.chkPassword = New System.Windows.Forms.CheckBox()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkBurnLogo = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.rdoPlayer = New System.Windows.Forms.RadioButton()
        Me.rdoFile = New System.Windows.Forms.RadioButton()
        Me.txtFolderName = New System.Windows.Forms.TextBox()
        Me.btnSaveFile = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkForceMjpgVideoClip = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.m_ProgressBar = New System.Windows.Forms.ProgressBar()
        Me.grpRecord = New System.Windows.Forms.GroupBox()
        Me.EndUnitLabel = New System.Windows.Forms.Label()
        Me.StartUnitLabel = New System.Windows.Forms.Label()
        Me.chkWatermark = New System.Windows.Forms.CheckBox()
        Me.chkWholeFile = New System.Windows.Forms.CheckBox()
        Me.EndPosLabel = New System.Windows.Forms.Label()
        Me.nmdStartPos = New System.Windows.Forms.NumericUpDown()
        Me.nmdEndPos = New System.Windows.Forms.NumericUpDown()
        Me.StartPosLabel = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ClipProgressTimer = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.grpRecord.SuspendLayout()
        CType(Me.nmdStartPos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nmdEndPos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.txtFolderExe)
        Me.GroupBox1.Controls.Add(Me.btnBrowse2)
        Me.GroupBox1.Controls.Add(Me.txtFileExe)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.txtPassword2)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtPassword)
        Me.GroupBox1.Controls.Add(Me.chkPassword)
        Me.GroupBox1.Controls.Add(Me.txtFileName)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.chkBurnLogo)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.rdoPlayer)
        Me.GroupBox1.Controls.Add(Me.rdoFile)
        Me.GroupBox1.Controls.Add(Me.txtFolderName)
        Me.GroupBox1.Controls.Add(Me.btnSaveFile)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.chkForceMjpgVideoClip)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Name = "Label8"
        '
        'txtFolderExe
        '
        resources.ApplyResources(Me.txtFolderExe, "txtFolderExe")
        Me.txtFolderExe.Name = "txtFolderExe"
        '
        'btnBrowse2
        '
        resources.ApplyResources(Me.btnBrowse2, "btnBrowse2")
        Me.btnBrowse2.Name = "btnBrowse2"
        '
        'txtFileExe
        '
        resources.ApplyResources(Me.txtFileExe, "txtFileExe")
        Me.txtFileExe.Name = "txtFileExe"
        '
        'Label7
        '
        Me.Label7.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'txtPassword2
        '
        resources.ApplyResources(Me.txtPassword2, "txtPassword2")
        Me.txtPassword2.Name = "txtPassword2"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtPassword
        '
        resources.ApplyResources(Me.txtPassword, "txtPassword")
        Me.txtPassword.Name = "txtPassword"
        '
        'chkPassword
        '
        resources.ApplyResources(Me.chkPassword, "chkPassword")
        Me.chkPassword.Name = "chkPassword"
        Me.chkPassword.UseVisualStyleBackColor = True
        '
        'txtFileName
        '
        resources.ApplyResources(Me.txtFileName, "txtFileName")
        Me.txtFileName.Name = "txtFileName"
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'chkBurnLogo
        '
        Me.chkBurnLogo.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.chkBurnLogo, "chkBurnLogo")
        Me.chkBurnLogo.Name = "chkBurnLogo"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Name = "Label5"
        '
        'rdoPlayer
        '
        resources.ApplyResources(Me.rdoPlayer, "rdoPlayer")
        Me.rdoPlayer.ForeColor = System.Drawing.Color.Black
        Me.rdoPlayer.Name = "rdoPlayer"
        '
        'rdoFile
        '
        Me.rdoFile.Checked = True
        Me.rdoFile.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.rdoFile, "rdoFile")
        Me.rdoFile.Name = "rdoFile"
        Me.rdoFile.TabStop = True
        '
        'txtFolderName
        '
        resources.ApplyResources(Me.txtFolderName, "txtFolderName")
        Me.txtFolderName.Name = "txtFolderName"
        '
        'btnSaveFile
        '
        resources.ApplyResources(Me.btnSaveFile, "btnSaveFile")
        Me.btnSaveFile.Name = "btnSaveFile"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Name = "Label1"
        '
        'chkForceMjpgVideoClip
        '
        Me.chkForceMjpgVideoClip.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.chkForceMjpgVideoClip, "chkForceMjpgVideoClip")
        Me.chkForceMjpgVideoClip.Name = "chkForceMjpgVideoClip"
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'm_ProgressBar
        '
        resources.ApplyResources(Me.m_ProgressBar, "m_ProgressBar")
        Me.m_ProgressBar.Name = "m_ProgressBar"
        '
        'grpRecord
        '
        Me.grpRecord.Controls.Add(Me.EndUnitLabel)
        Me.grpRecord.Controls.Add(Me.StartUnitLabel)
        Me.grpRecord.Controls.Add(Me.chkWatermark)
        Me.grpRecord.Controls.Add(Me.chkWholeFile)
        Me.grpRecord.Controls.Add(Me.EndPosLabel)
        Me.grpRecord.Controls.Add(Me.nmdStartPos)
        Me.grpRecord.Controls.Add(Me.nmdEndPos)
        Me.grpRecord.Controls.Add(Me.StartPosLabel)
        Me.grpRecord.Controls.Add(Me.Label6)
        Me.grpRecord.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.grpRecord, "grpRecord")
        Me.grpRecord.Name = "grpRecord"
        Me.grpRecord.TabStop = False
        '
        'EndUnitLabel
        '
        resources.ApplyResources(Me.EndUnitLabel, "EndUnitLabel")
        Me.EndUnitLabel.ForeColor = System.Drawing.Color.Black
        Me.EndUnitLabel.Name = "EndUnitLabel"
        '
        'StartUnitLabel
        '
        resources.ApplyResources(Me.StartUnitLabel, "StartUnitLabel")
        Me.StartUnitLabel.ForeColor = System.Drawing.Color.Black
        Me.StartUnitLabel.Name = "StartUnitLabel"
        '
        'chkWatermark
        '
        Me.chkWatermark.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.chkWatermark, "chkWatermark")
        Me.chkWatermark.Name = "chkWatermark"
        '
        'chkWholeFile
        '
        Me.chkWholeFile.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.chkWholeFile, "chkWholeFile")
        Me.chkWholeFile.Name = "chkWholeFile"
        '
        'EndPosLabel
        '
        resources.ApplyResources(Me.EndPosLabel, "EndPosLabel")
        Me.EndPosLabel.ForeColor = System.Drawing.Color.Black
        Me.EndPosLabel.Name = "EndPosLabel"
        '
        'nmdStartPos
        '
        resources.ApplyResources(Me.nmdStartPos, "nmdStartPos")
        Me.nmdStartPos.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.nmdStartPos.Name = "nmdStartPos"
        '
        'nmdEndPos
        '
        resources.ApplyResources(Me.nmdEndPos, "nmdEndPos")
        Me.nmdEndPos.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.nmdEndPos.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.nmdEndPos.Name = "nmdEndPos"
        '
        'StartPosLabel
        '
        resources.ApplyResources(Me.StartPosLabel, "StartPosLabel")
        Me.StartPosLabel.ForeColor = System.Drawing.Color.Black
        Me.StartPosLabel.Name = "StartPosLabel"
        '
        'Label6
        '
        Me.Label6.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'ClipProgressTimer
        '
        Me.ClipProgressTimer.Interval = 500
        '
        'GeneralMediaClip
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.m_ProgressBar)
        Me.Controls.Add(Me.grpRecord)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "GeneralMediaClip"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpRecord.ResumeLayout(False)
        Me.grpRecord.PerformLayout()
        CType(Me.nmdStartPos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nmdEndPos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkBurnLogo As System.Windows.Forms.CheckBox
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtFolderExe As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse2 As System.Windows.Forms.Button
    Friend WithEvents txtFileExe As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtPassword2 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents chkPassword As System.Windows.Forms.CheckBox
End Class
