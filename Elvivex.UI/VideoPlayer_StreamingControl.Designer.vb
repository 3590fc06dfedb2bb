Imports Elvivex.Media
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VideoPlayer_StreamingControl
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ClosePlayer()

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
        Me.components = New System.ComponentModel.Container()

        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VideoPlayer_StreamingControl))
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.pnlTitle = New System.Windows.Forms.Panel()
        Me.pnlBorder = New System.Windows.Forms.Panel()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.picFilm = New System.Windows.Forms.PictureBox()
        Me.pnlTitle2 = New System.Windows.Forms.Panel()
        Me.picFilm2 = New System.Windows.Forms.PictureBox()
        Me.pnlBorder2 = New System.Windows.Forms.Panel()
        Me.lblTitle2 = New System.Windows.Forms.Label()
        Me.pnlToolbar = New System.Windows.Forms.Panel()
        Me.picObjectZoom = New System.Windows.Forms.PictureBox()
        Me.picZoomOut = New System.Windows.Forms.PictureBox()
        Me.picZoomIn = New System.Windows.Forms.PictureBox()
        Me.picFileOpen = New System.Windows.Forms.PictureBox()
        Me.picMotion = New System.Windows.Forms.PictureBox()
        Me.picTimeline = New System.Windows.Forms.PictureBox()
        Me.picSingle = New System.Windows.Forms.PictureBox()
        Me.pnlLeft = New System.Windows.Forms.Panel()
        Me.pnlMove = New System.Windows.Forms.Panel()
        Me.tmrPlayerControls = New System.Windows.Forms.Timer(Me.components)
        Me.picQuad = New System.Windows.Forms.PictureBox()
        Me.picPanorama = New System.Windows.Forms.PictureBox()
        Me.pnlMain.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        CType(Me.picFilm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTitle2.SuspendLayout()
        CType(Me.picFilm2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlToolbar.SuspendLayout()
        CType(Me.picObjectZoom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picZoomOut, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picZoomIn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFileOpen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picMotion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTimeline, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSingle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLeft.SuspendLayout()
        CType(Me.picQuad, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPanorama, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.pnlMain.Controls.Add(Me.pnlTitle)
        Me.pnlMain.Controls.Add(Me.pnlTitle2)
        resources.ApplyResources(Me.pnlMain, "pnlMain")
        Me.pnlMain.Name = "pnlMain"
        '
        'pnlTitle
        '
        Me.pnlTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.pnlTitle.Controls.Add(Me.pnlBorder)
        Me.pnlTitle.Controls.Add(Me.lblTitle)
        Me.pnlTitle.Controls.Add(Me.picFilm)
        resources.ApplyResources(Me.pnlTitle, "pnlTitle")
        Me.pnlTitle.Name = "pnlTitle"
        '
        'pnlBorder
        '
        Me.pnlBorder.BackColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(181, Byte), Integer))
        resources.ApplyResources(Me.pnlBorder, "pnlBorder")
        Me.pnlBorder.Name = "pnlBorder"
        '
        'lblTitle
        '
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(76, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(79, Byte), Integer))
        Me.lblTitle.Name = "lblTitle"
        '
        'picFilm
        '
        Me.picFilm.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        resources.ApplyResources(Me.picFilm, "picFilm")
        Me.picFilm.Name = "picFilm"
        Me.picFilm.TabStop = False
        '
        'pnlTitle2
        '
        Me.pnlTitle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.pnlTitle2.Controls.Add(Me.picFilm2)
        Me.pnlTitle2.Controls.Add(Me.pnlBorder2)
        Me.pnlTitle2.Controls.Add(Me.lblTitle2)
        resources.ApplyResources(Me.pnlTitle2, "pnlTitle2")
        Me.pnlTitle2.Name = "pnlTitle2"
        '
        'picFilm2
        '
        Me.picFilm2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        resources.ApplyResources(Me.picFilm2, "picFilm2")
        Me.picFilm2.Name = "picFilm2"
        Me.picFilm2.TabStop = False
        '
        'pnlBorder2
        '
        Me.pnlBorder2.BackColor = System.Drawing.Color.FromArgb(CType(CType(178, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(181, Byte), Integer))
        resources.ApplyResources(Me.pnlBorder2, "pnlBorder2")
        Me.pnlBorder2.Name = "pnlBorder2"
        '
        'lblTitle2
        '
        resources.ApplyResources(Me.lblTitle2, "lblTitle2")
        Me.lblTitle2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(76, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(79, Byte), Integer))
        Me.lblTitle2.Name = "lblTitle2"
        '
        'pnlToolbar
        '
        Me.pnlToolbar.Controls.Add(Me.picPanorama)
        Me.pnlToolbar.Controls.Add(Me.picQuad)
        Me.pnlToolbar.Controls.Add(Me.picObjectZoom)
        Me.pnlToolbar.Controls.Add(Me.picZoomOut)
        Me.pnlToolbar.Controls.Add(Me.picZoomIn)
        Me.pnlToolbar.Controls.Add(Me.picFileOpen)
        Me.pnlToolbar.Controls.Add(Me.picMotion)
        Me.pnlToolbar.Controls.Add(Me.picTimeline)
        Me.pnlToolbar.Controls.Add(Me.picSingle)
        resources.ApplyResources(Me.pnlToolbar, "pnlToolbar")
        Me.pnlToolbar.Name = "pnlToolbar"
        '
        'picObjectZoom
        '
        Me.picObjectZoom.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        resources.ApplyResources(Me.picObjectZoom, "picObjectZoom")
        Me.picObjectZoom.Name = "picObjectZoom"
        Me.picObjectZoom.TabStop = False
        '
        'picZoomOut
        '
        Me.picZoomOut.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        resources.ApplyResources(Me.picZoomOut, "picZoomOut")
        Me.picZoomOut.Name = "picZoomOut"
        Me.picZoomOut.TabStop = False
        '
        'picZoomIn
        '
        Me.picZoomIn.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        resources.ApplyResources(Me.picZoomIn, "picZoomIn")
        Me.picZoomIn.Name = "picZoomIn"
        Me.picZoomIn.TabStop = False
        '
        'picFileOpen
        '
        Me.picFileOpen.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        resources.ApplyResources(Me.picFileOpen, "picFileOpen")
        Me.picFileOpen.Name = "picFileOpen"
        Me.picFileOpen.TabStop = False
        '
        'picMotion
        '
        Me.picMotion.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        resources.ApplyResources(Me.picMotion, "picMotion")
        Me.picMotion.Name = "picMotion"
        Me.picMotion.TabStop = False
        '
        'picTimeline
        '
        Me.picTimeline.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        resources.ApplyResources(Me.picTimeline, "picTimeline")
        Me.picTimeline.Name = "picTimeline"
        Me.picTimeline.TabStop = False
        '
        'picSingle
        '
        Me.picSingle.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        resources.ApplyResources(Me.picSingle, "picSingle")
        Me.picSingle.Name = "picSingle"
        Me.picSingle.TabStop = False
        '
        'pnlLeft
        '
        Me.pnlLeft.Controls.Add(Me.pnlMove)
        resources.ApplyResources(Me.pnlLeft, "pnlLeft")
        Me.pnlLeft.Name = "pnlLeft"
        '
        'pnlMove
        '
        Me.pnlMove.BackColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(182, Byte), Integer))
        resources.ApplyResources(Me.pnlMove, "pnlMove")
        Me.pnlMove.Name = "pnlMove"
        '
        'tmrPlayerControls
        '
        '
        'picQuad
        '
        Me.picQuad.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        resources.ApplyResources(Me.picQuad, "picQuad")
        Me.picQuad.Name = "picQuad"
        Me.picQuad.TabStop = False
        '
        'picPanorama
        '
        Me.picPanorama.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        resources.ApplyResources(Me.picPanorama, "picPanorama")
        Me.picPanorama.Name = "picPanorama"
        Me.picPanorama.TabStop = False
        '
        'VideoPlayer_StreamingControl
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.pnlToolbar)
        Me.Controls.Add(Me.pnlLeft)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(85, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(93, Byte), Integer))
        Me.Name = "VideoPlayer_StreamingControl"
        Me.pnlMain.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        CType(Me.picFilm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTitle2.ResumeLayout(False)
        Me.pnlTitle2.PerformLayout()
        CType(Me.picFilm2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlToolbar.ResumeLayout(False)
        CType(Me.picObjectZoom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picZoomOut, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picZoomIn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFileOpen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picMotion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTimeline, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSingle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLeft.ResumeLayout(False)
        CType(Me.picQuad, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPanorama, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents pnlToolbar As System.Windows.Forms.Panel
    Friend WithEvents pnlLeft As System.Windows.Forms.Panel
    Friend WithEvents pnlMove As Panel
    Friend WithEvents picSingle As PictureBox
    Friend WithEvents picZoomOut As PictureBox
    Friend WithEvents picZoomIn As PictureBox
    Friend WithEvents picFileOpen As PictureBox
    Friend WithEvents picMotion As PictureBox
    Friend WithEvents picTimeline As PictureBox
    Friend WithEvents pnlTitle As Panel
    Friend WithEvents pnlTitle2 As Panel
    Friend WithEvents picFilm As PictureBox
    Friend WithEvents lblTitle As Label
    Friend WithEvents lblTitle2 As Label
    Friend WithEvents picObjectZoom As PictureBox
    Friend WithEvents pnlBorder2 As Panel
    Friend WithEvents tmrPlayerControls As Timer
    Friend WithEvents picFilm2 As PictureBox
    Friend WithEvents pnlBorder As Panel
    Friend WithEvents picPanorama As System.Windows.Forms.PictureBox
    Friend WithEvents picQuad As System.Windows.Forms.PictureBox
End Class
