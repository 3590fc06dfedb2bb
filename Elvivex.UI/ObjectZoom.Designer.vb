Imports System.Runtime.InteropServices
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ObjectZoom
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If Not m_ImageBuf = IntPtr.Zero Then
                Marshal.FreeCoTaskMem(m_ImageBuf)
                m_ImageBuf = IntPtr.Zero
            End If
            If Not m_StretchBuf = IntPtr.Zero Then
                Marshal.FreeCoTaskMem(m_StretchBuf)
                m_StretchBuf = IntPtr.Zero
            End If
            If Not m_Disp Is Nothing Then
                m_Disp.Close()
                m_Disp = Nothing
            End If
            If Not m_Graphics Is Nothing Then
                m_Graphics.ReleaseHdc(m_H)
                m_Graphics.Dispose()
            End If
            If Not m_JpegCompressor Is Nothing Then
                m_JpegCompressor.Close()
                m_JpegCompressor = Nothing
            End If
        Catch ex As Exception

        Finally
            m_ImageBuf = IntPtr.Zero
            m_Disp = Nothing
            m_Graphics = Nothing

        End Try
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        If Not m_TimeStampBurnerBGD Is Nothing Then
            m_TimeStampBurnerBGD.Dispose()
            m_TimeStampBurnerBGD = Nothing
        End If
        If Not m_CamNameBurnerBGD Is Nothing Then
            m_CamNameBurnerBGD.Dispose()
            m_CamNameBurnerBGD = Nothing
        End If

    End Sub
    Friend WithEvents picZoom As System.Windows.Forms.PictureBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents tsSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsZoomOut As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsZoomIn As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsZoom As System.Windows.Forms.ToolStrip
    Friend WithEvents tsPrint As System.Windows.Forms.ToolStripButton

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ObjectZoom))
        Me.picZoom = New System.Windows.Forms.PictureBox
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnZoomIn = New System.Windows.Forms.Button
        Me.btnZoomOut = New System.Windows.Forms.Button
        Me.tsZoom = New System.Windows.Forms.ToolStrip
        Me.tsSave = New System.Windows.Forms.ToolStripButton
        Me.tsZoomIn = New System.Windows.Forms.ToolStripButton
        Me.tsZoomOut = New System.Windows.Forms.ToolStripButton
        Me.tsPrint = New System.Windows.Forms.ToolStripButton
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.picZoom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsZoom.SuspendLayout()
        Me.SuspendLayout()
        '
        'picZoom
        '
        Me.picZoom.BackColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.picZoom, "picZoom")
        Me.picZoom.Name = "picZoom"
        Me.picZoom.TabStop = False
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        '
        'btnZoomIn
        '
        resources.ApplyResources(Me.btnZoomIn, "btnZoomIn")
        Me.btnZoomIn.Name = "btnZoomIn"
        '
        'btnZoomOut
        '
        resources.ApplyResources(Me.btnZoomOut, "btnZoomOut")
        Me.btnZoomOut.Name = "btnZoomOut"
        '
        'tsZoom
        '
        Me.tsZoom.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.tsZoom.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsSave, Me.tsZoomIn, Me.tsZoomOut, Me.tsPrint})
        resources.ApplyResources(Me.tsZoom, "tsZoom")
        Me.tsZoom.Name = "tsZoom"
        Me.tsZoom.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        '
        'tsSave
        '
        Me.tsSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsSave, "tsSave")
        Me.tsSave.Name = "tsSave"
        '
        'tsZoomIn
        '
        Me.tsZoomIn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsZoomIn, "tsZoomIn")
        Me.tsZoomIn.Name = "tsZoomIn"
        '
        'tsZoomOut
        '
        Me.tsZoomOut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsZoomOut, "tsZoomOut")
        Me.tsZoomOut.Name = "tsZoomOut"
        '
        'tsPrint
        '
        Me.tsPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsPrint, "tsPrint")
        Me.tsPrint.Name = "tsPrint"
        '
        'Timer1
        '
        Me.Timer1.Interval = 250
        '
        'ObjectZoom
        '
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Controls.Add(Me.picZoom)
        Me.Controls.Add(Me.tsZoom)
        Me.Controls.Add(Me.btnZoomOut)
        Me.Controls.Add(Me.btnZoomIn)
        Me.Controls.Add(Me.btnSave)
        Me.Name = "ObjectZoom"
        Me.TopMost = True
        CType(Me.picZoom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsZoom.ResumeLayout(False)
        Me.tsZoom.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnZoomIn As System.Windows.Forms.Button
    Friend WithEvents btnZoomOut As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
