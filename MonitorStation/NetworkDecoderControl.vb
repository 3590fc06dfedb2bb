' Shows a panel with a clickable title bar that toggles between a collapsed height of MIN_HEIGHT
' and an expanded height of REG_HEIGHT. Each toggle swaps the arrow image and the tooltip text,
' and starts or stops the camera update timer. Load must run before any click because the click
' handler uses the tooltip it creates.
Imports Elvivex.LIB
Imports Elvivex.UI
Public Class NetworkDecoderControl
    Private m_lsi As LocalServerItem
    Private m_aryLsi As ArrayList
    Private m_iCameraID As Integer
    Private m_cli As CameraLayoutItem

#Region "Public Const variables"

    Public Const REG_HEIGHT As Integer = 122

    Public Const MIN_HEIGHT As Integer = 21

#End Region

    Dim m_tt As ToolTip

    Private Sub NetworkDecoderControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The tooltip gets no text here; the first text is set on the first toggle.
        m_tt = New ToolTip

        picMaxMin.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Control_Down)
    End Sub

    Private Sub picMaxMin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnlTitle.Click, picMaxMin.Click, lblTitle.Click
        ' Any height other than exactly MIN_HEIGHT counts as expanded, so clicking a control at
        ' 122 collapses it to 21 and stops the timer.
        If Me.Height = MIN_HEIGHT Then
            m_tt.SetToolTip(picMaxMin, My.Resources.Minimize)
            Me.Height = REG_HEIGHT
            picMaxMin.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Control_Down)
            tmrUpdateCamera.Start()
        Else
            m_tt.SetToolTip(picMaxMin, My.Resources.Maximize)
            Me.Height = MIN_HEIGHT
            picMaxMin.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.Control_Up)
            tmrUpdateCamera.Stop()
        End If
    End Sub
End Class
