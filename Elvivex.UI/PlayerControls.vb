''' <summary>
''' Provides a collapsible player-control strip: a title bar whose toggle picture switches the
''' control's height between a 21-pixel collapsed strip and a 96-pixel expanded one, plus a row of
''' picture buttons that each swap between resting, hover and pressed images. The constructor
''' creates the shared tooltip and records the starting height before Load assigns button images and
''' tooltips, so Load depends on construction having run first. Height is the state that the toggle,
''' SetToMin and SetBackgrounds all read. m_iLastSize remembers the last height set through the
''' toggle or SetToMin so that SetToLastSize can restore it.
''' </summary>
Public Class PlayerControls
    ''' <summary>
    ''' Height of the collapsed strip; Height is compared with it by exact equality, so only this
    ''' value counts as collapsed.
    ''' </summary>
    Private Const MIN_SIZE As Integer = 21
    Private Const REG_SIZE As Integer = 96
    ''' <summary>
    ''' Height that SetToLastSize returns to; it is written by the constructor, the toggle and
    ''' SetToMin, never by SetToLastSize itself.
    ''' </summary>
    Private m_iLastSize As Integer
    ''' <summary>
    ''' True while the pointer is over the title panel, its label or the toggle picture;
    ''' SetBackgrounds reads it to choose the highlighted images.
    ''' </summary>
    Private m_bMouseOver As Boolean = False
    ''' <summary>
    ''' One tooltip shared by every picture control, created in the constructor because Load and the
    ''' toggle methods all call SetToolTip on it.
    ''' </summary>
    Private m_tt As ToolTip
    Public Sub New()
        InitializeComponent()
        Me.picMaxMin.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Control_Up)
        Me.pnlTitle.BackgroundImage = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Panel_Background)
        m_tt = New ToolTip
        m_tt.SetToolTip(Me.picMaxMin, My.Resources.Minimize)
        ' Taken after InitializeComponent, so the first remembered size is the height the designer
        ' gave the control.
        m_iLastSize = Me.Height
        ' Runs last because it reads the final Height and replaces the toggle image and title
        ' background set above with the versions for the current state.
        SetBackgrounds()
    End Sub
    ''' <summary>
    ''' Toggles on exact equality with MIN_SIZE: at 21 the control expands to 96 and shows the down
    ''' image, and at any other height it collapses to 21. For example, a starting height of 60 goes
    ''' to 21 on the first click and to 96 on the second, never back to 60.
    ''' </summary>
    Public Sub picMaxMin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Me.Height = MIN_SIZE Then
            Me.Height = REG_SIZE
            m_tt.SetToolTip(picMaxMin, My.Resources.Minimize)
            Me.picMaxMin.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Control_Down)
        Else
            Me.Height = MIN_SIZE
            m_tt.SetToolTip(picMaxMin, My.Resources.Maximize)
            Me.picMaxMin.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Control_Up)
        End If
        ' Remembers the new height so that a later SetToLastSize returns to it.
        m_iLastSize = Me.Height
    End Sub

    ''' <summary>
    ''' Collapses without toggling, so calling it while already collapsed keeps the height at 21 and
    ''' only reapplies the collapsed tooltip and image.
    ''' </summary>
    Public Sub SetToMin()
        Me.Height = MIN_SIZE
        m_tt.SetToolTip(picMaxMin, My.Resources.Maximize)
        Me.picMaxMin.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Control_Up)
        m_iLastSize = Me.Height
    End Sub

    ''' <summary>
    ''' Only Height changes here; the toggle image and tooltip stay as the last toggle, SetToMin or
    ''' hover update left them.
    ''' </summary>
    Public Sub SetToLastSize()
        Me.Height = m_iLastSize
    End Sub

    ''' <summary>
    ''' Gives each button its resting image and tooltip; these are the same images the MouseLeave
    ''' handlers below restore.
    ''' </summary>
    Private Sub PlayerControls_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.picStopArrow.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.StopHalf)
        Me.picStartArrow.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.StartHalf)
        Me.picFastForward.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Icon12)
        Me.picReverse.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Icon3)
        Me.picPreviouseFrame.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Icon6)
        Me.picNextFrame.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Icon9)
        Me.picStop.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Stop0)
        Me.picgo.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Play0)
        Me.picZoom.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.ObjectZoom)
        m_tt.SetToolTip(Me.picgo, My.Resources.Player_Play)
        m_tt.SetToolTip(Me.picStop, My.Resources.Player_Stop)
        m_tt.SetToolTip(Me.picNextFrame, My.Resources.Player_StepForward)
        m_tt.SetToolTip(Me.picPreviouseFrame, My.Resources.Player_StepBack)
        m_tt.SetToolTip(Me.picReverse, My.Resources.Player_SlowerSpeed)
        m_tt.SetToolTip(Me.picFastForward, My.Resources.Player_Faster)
        m_tt.SetToolTip(Me.picZoom, My.Resources.VideoPlayerMain_MagnifyImage)
        m_tt.SetToolTip(Me.picStartArrow, My.Resources.Player_StartArrow)
        m_tt.SetToolTip(Me.picStopArrow, My.Resources.Player_StopArrow)
    End Sub

    ''' <summary>
    ''' Each button below follows the same pattern: MouseEnter shows the hover image, MouseDown
    ''' shows the pressed image, and MouseLeave restores the resting image set in Load. This class
    ''' has no MouseUp handler, so the pressed image stays until the pointer leaves.
    ''' </summary>
    Private Sub picStop_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picStop.MouseEnter
        Me.picStop.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Stop1)
    End Sub

    Private Sub picStop_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picStop.MouseLeave
        Me.picStop.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Stop0)
    End Sub

    Private Sub picStop_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picStop.MouseDown
        Me.picStop.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Stop2)
    End Sub

    Private Sub picgo_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picgo.MouseEnter
        Me.picgo.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Play1)
    End Sub

    Private Sub picgo_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picgo.MouseLeave
        Me.picgo.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Play0)
    End Sub

    Private Sub picgo_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picgo.MouseDown
        Me.picgo.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Play2)
    End Sub

    ''' <summary>
    ''' Fast forward uses Icon12 at rest, Icon13 on hover and Icon14 when pressed. Next frame (9 to
    ''' 11), previous frame (6 to 8) and reverse (3 to 5) use the same run of three consecutive
    ''' icons.
    ''' </summary>
    Private Sub picFastForward_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picFastForward.MouseDown
        Me.picFastForward.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Icon14)
    End Sub

    Private Sub picFastForward_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picFastForward.MouseEnter
        Me.picFastForward.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Icon13)
    End Sub

    Private Sub picFastForward_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picFastForward.MouseLeave
        Me.picFastForward.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Icon12)
    End Sub

    Private Sub picNextFrame_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picNextFrame.MouseDown
        Me.picNextFrame.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Icon11)
    End Sub

    Private Sub picNextFrame_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picNextFrame.MouseEnter
        Me.picNextFrame.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Icon10)
    End Sub

    Private Sub picNextFrame_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picNextFrame.MouseLeave
        Me.picNextFrame.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Icon9)
    End Sub

    Private Sub picPreviouseFrame_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picPreviouseFrame.MouseDown
        Me.picPreviouseFrame.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Icon8)
    End Sub

    Private Sub picPreviouseFrame_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picPreviouseFrame.MouseEnter
        Me.picPreviouseFrame.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Icon7)
    End Sub

    Private Sub picPreviouseFrame_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picPreviouseFrame.MouseLeave
        Me.picPreviouseFrame.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Icon6)
    End Sub

    Private Sub PicReverse_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picReverse.MouseDown
        Me.picReverse.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Icon5)
    End Sub

    Private Sub PicReverse_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picReverse.MouseEnter
        Me.picReverse.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Icon4)
    End Sub

    Private Sub PicReverse_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picReverse.MouseLeave
        Me.picReverse.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Icon3)
    End Sub

    Private Sub picZoom_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picZoom.MouseDown
        Me.picZoom.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.ObjectZoom_Down)
    End Sub

    Private Sub picZoom_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picZoom.MouseEnter
        Me.picZoom.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.ObjectZoom_Over)
    End Sub

    Private Sub picZoom_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picZoom.MouseLeave
        Me.picZoom.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.ObjectZoom)
    End Sub

#Region "Title Events"
    ''' <summary>
    ''' Also handles the title panel's MouseMove, so the hover flag is set again on every move over
    ''' the panel, for instance after the label's MouseLeave cleared it while the pointer stayed
    ''' inside the panel. Each call reloads the images through SetBackgrounds.
    ''' </summary>
    Private Sub LiveEventAlarms_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlTitle.MouseEnter, pnlTitle.MouseMove, lblTitle.MouseEnter, picMaxMin.MouseEnter
        m_bMouseOver = True
        SetBackgrounds()
    End Sub

    ''' <summary>
    ''' Any of the three controls losing the pointer clears the flag; entering another of them sets
    ''' it again through the handler above.
    ''' </summary>
    Private Sub LiveEventAlarms_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlTitle.MouseLeave, lblTitle.MouseLeave, picMaxMin.MouseLeave
        m_bMouseOver = False
        SetBackgrounds()
    End Sub

    ''' <summary>
    ''' Picks one of four looks from two inputs. A collapsed height (exactly MIN_SIZE) selects the
    ''' up images and any other height the down images. The hover flag selects the highlighted
    ''' background and label colour 194,224,255 instead of the plain background and 217,220,229.
    ''' </summary>
    Private Sub SetBackgrounds()
        If Me.Height = MIN_SIZE Then
            If m_bMouseOver Then
                Me.picMaxMin.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Conrtol_Up_Sel)
                Me.pnlTitle.BackgroundImage = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Panel_Background_Sel)
                lblTitle.BackColor = Color.FromArgb(194, 224, 255)
            Else
                Me.picMaxMin.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Control_Up)
                Me.pnlTitle.BackgroundImage = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Panel_Background)
                lblTitle.BackColor = Color.FromArgb(217, 220, 229)
            End If
        Else
            If m_bMouseOver Then
                Me.picMaxMin.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Control_Down_Sel)
                Me.pnlTitle.BackgroundImage = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Panel_Background_Sel)
                lblTitle.BackColor = Color.FromArgb(194, 224, 255)
            Else
                Me.picMaxMin.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Control_Down)
                Me.pnlTitle.BackgroundImage = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Panel_Background)
                lblTitle.BackColor = Color.FromArgb(217, 220, 229)
            End If
        End If

    End Sub
#End Region

End Class
