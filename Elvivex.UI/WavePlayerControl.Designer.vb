<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WavePlayerControl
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
    Friend WithEvents grpBuffering As System.Windows.Forms.GroupBox
    Friend WithEvents tbrBuffering As System.Windows.Forms.TrackBar
    Friend WithEvents pgbBuffering As System.Windows.Forms.ProgressBar
    Friend WithEvents grpVolume As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tbrBalance As System.Windows.Forms.TrackBar
    Friend WithEvents tbrVolume As System.Windows.Forms.TrackBar
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents timerDisplay As System.Windows.Forms.Timer
    Friend WithEvents lstStatus As System.Windows.Forms.ListBox
    Friend WithEvents pnlTitle As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents picMaxMin As System.Windows.Forms.PictureBox
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents picMic As System.Windows.Forms.PictureBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WavePlayerControl))
        Me.grpBuffering = New System.Windows.Forms.GroupBox()
        Me.tbrBuffering = New System.Windows.Forms.TrackBar()
        Me.pgbBuffering = New System.Windows.Forms.ProgressBar()
        Me.grpVolume = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tbrBalance = New System.Windows.Forms.TrackBar()
        Me.tbrVolume = New System.Windows.Forms.TrackBar()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.timerDisplay = New System.Windows.Forms.Timer(Me.components)
        Me.lstStatus = New System.Windows.Forms.ListBox()
        Me.pnlTitle = New System.Windows.Forms.Panel()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.picMaxMin = New System.Windows.Forms.PictureBox()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.picMic = New System.Windows.Forms.PictureBox()
        Me.grpBuffering.SuspendLayout()
        CType(Me.tbrBuffering, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpVolume.SuspendLayout()
        CType(Me.tbrBalance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbrVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTitle.SuspendLayout()
        CType(Me.picMaxMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picMic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpBuffering
        '
        resources.ApplyResources(Me.grpBuffering, "grpBuffering")
        Me.grpBuffering.Controls.Add(Me.tbrBuffering)
        Me.grpBuffering.Controls.Add(Me.pgbBuffering)
        Me.grpBuffering.ForeColor = System.Drawing.Color.Black
        Me.grpBuffering.Name = "grpBuffering"
        Me.grpBuffering.TabStop = False
        '
        'tbrBuffering
        '
        resources.ApplyResources(Me.tbrBuffering, "tbrBuffering")
        Me.tbrBuffering.Name = "tbrBuffering"
        Me.tbrBuffering.TickFrequency = 2
        '
        'pgbBuffering
        '
        resources.ApplyResources(Me.pgbBuffering, "pgbBuffering")
        Me.pgbBuffering.Maximum = 9
        Me.pgbBuffering.Name = "pgbBuffering"
        '
        'grpVolume
        '
        resources.ApplyResources(Me.grpVolume, "grpVolume")
        Me.grpVolume.Controls.Add(Me.Label3)
        Me.grpVolume.Controls.Add(Me.tbrBalance)
        Me.grpVolume.Controls.Add(Me.tbrVolume)
        Me.grpVolume.Controls.Add(Me.Label2)
        Me.grpVolume.Name = "grpVolume"
        Me.grpVolume.TabStop = False
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Name = "Label3"
        '
        'tbrBalance
        '
        resources.ApplyResources(Me.tbrBalance, "tbrBalance")
        Me.tbrBalance.Maximum = 100
        Me.tbrBalance.Name = "tbrBalance"
        Me.tbrBalance.TickFrequency = 50
        Me.tbrBalance.Value = 50
        '
        'tbrVolume
        '
        resources.ApplyResources(Me.tbrVolume, "tbrVolume")
        Me.tbrVolume.Maximum = 100
        Me.tbrVolume.Name = "tbrVolume"
        Me.tbrVolume.TickFrequency = 20
        Me.tbrVolume.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.tbrVolume.Value = 50
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Name = "Label2"
        '
        'timerDisplay
        '
        Me.timerDisplay.Enabled = True
        Me.timerDisplay.Interval = 2000
        '
        'lstStatus
        '
        resources.ApplyResources(Me.lstStatus, "lstStatus")
        Me.lstStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.lstStatus.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstStatus.ForeColor = System.Drawing.Color.Black
        Me.lstStatus.FormattingEnabled = True
        Me.lstStatus.Name = "lstStatus"
        Me.lstStatus.TabStop = False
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
        Me.lblTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(217, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(229, Byte), Integer))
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
        'btnStop
        '
        Me.btnStop.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.btnStop, "btnStop")
        Me.btnStop.Name = "btnStop"
        Me.btnStop.UseVisualStyleBackColor = True
        '
        'picMic
        '
        resources.ApplyResources(Me.picMic, "picMic")
        Me.picMic.Name = "picMic"
        Me.picMic.TabStop = False
        '
        'WavePlayerControl
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.Controls.Add(Me.picMic)
        Me.Controls.Add(Me.btnStop)
        Me.Controls.Add(Me.pnlTitle)
        Me.Controls.Add(Me.lstStatus)
        Me.Controls.Add(Me.grpVolume)
        Me.Controls.Add(Me.grpBuffering)
        Me.MinimumSize = New System.Drawing.Size(181, 0)
        Me.Name = "WavePlayerControl"
        Me.grpBuffering.ResumeLayout(False)
        CType(Me.tbrBuffering, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpVolume.ResumeLayout(False)
        Me.grpVolume.PerformLayout()
        CType(Me.tbrBalance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbrVolume, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        CType(Me.picMaxMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picMic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
