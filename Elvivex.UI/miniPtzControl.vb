' Runs a small pan, tilt and zoom control window. It cycles through the PTZ cameras gathered from
' the server items passed to the constructor and sends PTZAction commands to the selected one.
' Load sets button art and tooltips, then builds the camera list and selects the first entry;
' btnCam steps to the next entry with wrap-around, and SetInitialState can jump to a given camera
' once Load has run. The selected camera ID and its server item, held in m_iCameraID and m_lsi,
' are what every command path reads. Cameras whose type supports continuous move are driven by
' press and release: the button's Tag is sent, then the Tag with "Stop" appended. Other cameras
' get one command per Click, and the shared m_bContinuousCamera flag lets a pointer leaving a held
' button send the stop.
Imports Elvivex.LIB

Public Class miniPtzControl

    Dim m_ttCamera As New ToolTip

    Dim m_ttUpLeft As New ToolTip
    Dim m_ttUp As New ToolTip
    Dim m_ttUpRight As New ToolTip
    Dim m_ttLeft As New ToolTip
    Dim m_ttStop As New ToolTip
    Dim m_ttRight As New ToolTip
    Dim m_ttDownLeft As New ToolTip
    Dim m_ttDown As New ToolTip
    Dim m_ttDownRight As New ToolTip
    Dim m_ttZoomIn As New ToolTip
    Dim m_ttZoomOut As New ToolTip
    Dim m_ttOpen As New ToolTip
    Dim m_ttClose As New ToolTip
    Dim m_ttPreset As New ToolTip
    Dim m_ttFocusNear As New ToolTip
    Dim m_ttFocusFar As New ToolTip
    Dim m_ttChangeCamera As New ToolTip
    Dim m_ttChangePreset As New ToolTip
    ''' <summary>
    ''' The caller's list of LocalServerItem objects; it is only read, in InitializeArray, to find
    ''' PTZ cameras.
    ''' </summary>
    Dim m_aryLsi As ArrayList
    ''' <summary>
    ''' Server item of the selected camera. It stays Nothing until a camera is selected, and every
    ''' command path returns or warns while it is Nothing.
    ''' </summary>
    Dim m_lsi As LocalServerItem
    ''' <summary>
    ''' Flattened list of every qualifying camera paired with its server item, in server order and
    ''' then camera order; m_iIndex is a position in it.
    ''' </summary>
    Dim m_aryPTZCameras As List(Of PTZ_Cam)
    ''' <summary>
    ''' Position of the selected entry in m_aryPTZCameras. -1 means none yet, so the first
    ''' SetNextCamera call lands on 0.
    ''' </summary>
    Dim m_iIndex As Integer = -1
    ''' <summary>
    ''' Set back to -1 whenever SetNextCamera changes camera.
    ''' </summary>
    Dim m_iPresetIndex As Integer = -1
    ''' <summary>
    ''' ID of the selected camera. 0, the Integer default, is treated by every command path as no
    ''' camera selected.
    ''' </summary>
    Dim m_iCameraID As Integer
    Dim m_bOnTop As Boolean
    ''' <summary>
    ''' True between a continuous-move press that sent a command and the release that sent its stop.
    ''' The MouseLeave handlers read it to send a stop when the pointer leaves while a move is held.
    ''' It is one flag shared by all buttons, not one per button.
    ''' </summary>
    Private m_bContinuousCamera As Boolean = False

    ''' <summary>
    ''' The camera list is not built here but in Load, so SetInitialState and SetNextCamera must
    ''' wait until the form has loaded.
    ''' </summary>
    Public Sub New(ByRef aryLsi As ArrayList, ByVal bOnTop As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        ' Keeps a reference to the caller's list object, which is read once in Load.
        m_aryLsi = aryLsi
        Me.TopMost = bOnTop
    End Sub

    ''' <summary>
    ''' Sets the resting image of each button, attaches tooltip text, and then builds the camera
    ''' list and selects a camera. The resting images set here are the same ones each MouseLeave
    ''' handler restores.
    ''' </summary>
    Private Sub miniPtzControl_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.OEMManagement.viewer()


        ' Each button gets its resting image. The MouseEnter, MouseDown and MouseLeave handlers
        ' later swap between the over, down and resting variants.
        btnLeftUp.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_UpL)
        btnUp.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Up)
        btnUpRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_UpR)
        btnLeft.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Left)
        btnStop.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Stop)
        btnRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Right)
        btnLeftDown.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_DownL)
        btnDown.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Down)
        btnDownRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_DownR)
        btnFocusFar.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_FocusFar)
        btnFocusNear.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_FocusNear)
        btnZoomIn.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_In)
        btnZoomOut.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Out)
        btnPreset.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Preset)
        btnCam.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Camera)
        btnOpen.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_ShutterOpen)
        btnClose.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_ShutterClose)

        ' Each button gets its own ToolTip instance, created with the form.
        m_ttUpLeft.SetToolTip(btnLeftUp, My.Resources.UpLeft)
        m_ttUp.SetToolTip(btnUp, My.Resources.TiltUp)
        m_ttUpRight.SetToolTip(btnUpRight, My.Resources.UpRight)
        m_ttLeft.SetToolTip(btnLeft, My.Resources.PanLeft)
        m_ttRight.SetToolTip(btnRight, My.Resources.PanRight)
        m_ttDownLeft.SetToolTip(btnLeftDown, My.Resources.DownLeft)
        m_ttDown.SetToolTip(btnDown, My.Resources.TiltDown)
        m_ttDownRight.SetToolTip(btnDownRight, My.Resources.DownRight)
        m_ttZoomIn.SetToolTip(btnZoomIn, My.Resources.ZoomIn)
        m_ttZoomOut.SetToolTip(btnZoomOut, My.Resources.ZoomOut)
        m_ttFocusFar.SetToolTip(btnFocusFar, My.Resources.FocusFar)
        m_ttFocusNear.SetToolTip(btnFocusNear, My.Resources.FocusNear)
        m_ttOpen.SetToolTip(btnOpen, My.Resources.OpenShutter)
        m_ttClose.SetToolTip(btnClose, My.Resources.CloseShutter)
        m_ttChangeCamera.SetToolTip(btnCam, My.Resources.ChangeCamera)
        m_ttChangePreset.SetToolTip(btnPreset, My.Resources.ChangePreset)

        ' Runs after the images and tooltips are set. It either closes the form when no camera
        ' qualifies or selects the first camera, which hides the buttons that camera's type lacks.
        InitializeArray()
    End Sub

    ''' <summary>
    ''' Collects every camera that is PTZ and whose CameraGroup is not -1, from each server item
    ''' that has a Server. Each camera is wrapped with its server item in a PTZ_Cam so commands can
    ''' later reach the right server.
    ''' </summary>
    Private Sub InitializeArray()
        Dim ptz_cam As PTZ_Cam
        ' A fresh list is made here. Because m_iIndex is still -1, the SetNextCamera call below
        ' selects index 0.
        m_aryPTZCameras = New List(Of PTZ_Cam)
        For Each lsi As LocalServerItem In m_aryLsi
            ' Server items with no Server are skipped, so Cameras is never read on Nothing.
            If Not lsi.Server Is Nothing Then
                For Each cam As Camera In lsi.Server.Cameras
                    ' And, not AndAlso, evaluates both tests. A camera is kept only when both
                    ' hold; for example, a PTZ camera with CameraGroup -1 is left out.
                    If cam.IPCType.IsPTZ And cam.CameraGroup <> -1 Then
                        ptz_cam = New PTZ_Cam
                        ptz_cam.lsi = lsi
                        ptz_cam.Cam = cam
                        m_aryPTZCameras.Add(ptz_cam)
                    End If
                Next
            End If
        Next


        ' With no qualifying camera the user is told and the form closes during Load; m_iIndex
        ' stays -1 and m_iCameraID stays 0.
        If m_aryPTZCameras.Count < 1 Then
            MessageBox.Show(My.Resources.PTZ_Error_No_Camera, My.Resources.IPServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        Else
            ' Moves m_iIndex from -1 to 0, selecting the first camera found.
            SetNextCamera()
        End If
    End Sub

#Region "event"
    ''' <summary>
    ''' The direction, zoom, focus, shutter, camera and preset buttons all use the same three
    ''' handlers. MouseDown shows the pressed image and hands over to MouseDownOnButton, and
    ''' MouseEnter shows the hover image. MouseLeave restores the resting image and, while a
    ''' continuous move is held, sends its stop through MouseUpOnButton.
    ''' </summary>
    Private Sub btnDown_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnDown.MouseDown
        btnDown.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Down_Down)
        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnDown_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDown.MouseEnter
        btnDown.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Down_Over)
    End Sub

    Private Sub btnDown_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDown.MouseLeave
        btnDown.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Down)
        ' Sends the stop built from this button's Tag and clears the flag, so the held move ends
        ' when the pointer leaves the button.
        If m_bContinuousCamera Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnDownRight_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnDownRight.MouseDown
        btnDownRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_DownR_Down)
        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnDownRight_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDownRight.MouseEnter
        btnDownRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_DownR_Over)
    End Sub

    Private Sub btnDownRight_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDownRight.MouseLeave
        btnDownRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_DownR)
        If m_bContinuousCamera Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnLeft_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnLeft.MouseDown
        btnLeft.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Left_Down)
        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnLeft_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLeft.MouseEnter
        btnLeft.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Left_Over)
    End Sub

    Private Sub btnLeft_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLeft.MouseLeave
        btnLeft.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Left)
        If m_bContinuousCamera Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnLeftDown_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnLeftDown.MouseDown
        btnLeftDown.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_DownL_Down)
        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnLeftDown_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLeftDown.MouseEnter
        btnLeftDown.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_DownL_Over)
    End Sub

    Private Sub btnLeftDown_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLeftDown.MouseLeave
        btnLeftDown.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_DownL)
        If m_bContinuousCamera Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnLeftUp_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnLeftUp.MouseDown
        btnLeftUp.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_UpL_Down)
        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnLeftUp_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLeftUp.MouseEnter
        btnLeftUp.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_UpL_Over)
    End Sub

    Private Sub btnLeftUp_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLeftUp.MouseLeave
        btnLeftUp.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_UpL)
        If m_bContinuousCamera Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnRight_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnRight.MouseDown
        btnRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Right_Down)
        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnRight_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRight.MouseEnter
        btnRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Right_Over)
    End Sub

    Private Sub btnRight_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRight.MouseLeave
        btnRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Right)
        If m_bContinuousCamera Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnUp_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnUp.MouseDown
        btnUp.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Up_Down)
        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnUp_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUp.MouseEnter
        btnUp.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Up_Over)
    End Sub

    Private Sub btnUp_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUp.MouseLeave
        btnUp.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Up)
        If m_bContinuousCamera Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnUpRight_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnUpRight.MouseDown
        btnUpRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_UpR_Down)
        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnUpRight_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpRight.MouseEnter
        btnUpRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_UpR_Over)
    End Sub

    Private Sub btnUpRight_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpRight.MouseLeave
        btnUpRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_UpR)
        If m_bContinuousCamera Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnCam_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnCam.MouseDown
        btnCam.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Camera_Down)
        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnCam_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCam.MouseEnter
        btnCam.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Camera_Over)
    End Sub

    Private Sub btnCam_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCam.MouseLeave
        btnCam.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Camera)
        If m_bContinuousCamera Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnFocusFar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnFocusFar.MouseDown
        btnFocusFar.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_FocusFar_Down)
        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnFocusFar_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFocusFar.MouseEnter
        btnFocusFar.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_FocusFar_Over)
    End Sub

    Private Sub btnFocusFar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFocusFar.MouseLeave
        btnFocusFar.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_FocusFar)
        If m_bContinuousCamera Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnFocusNear_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnFocusNear.MouseDown
        btnFocusNear.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_FocusNear_Down)
        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnFocusNear_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFocusNear.MouseEnter
        btnFocusNear.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_FocusNear_Over)
    End Sub

    Private Sub btnFocusNear_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFocusNear.MouseLeave
        btnFocusNear.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_FocusNear)
        If m_bContinuousCamera Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnZoomIn_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnZoomIn.MouseDown
        btnZoomIn.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_In_Down)
        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnZoomIn_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnZoomIn.MouseEnter
        btnZoomIn.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_In_Over)
    End Sub

    Private Sub btnZoomIn_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnZoomIn.MouseLeave
        btnZoomIn.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_In)
        If m_bContinuousCamera Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnPreset_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnPreset.MouseDown
        btnPreset.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Preset_Down)
        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnPreset_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPreset.MouseEnter
        btnPreset.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Preset_Over)
    End Sub

    Private Sub btnPreset_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPreset.MouseLeave
        btnPreset.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Preset)
        If m_bContinuousCamera Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnOpen_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnOpen.MouseDown
        btnOpen.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_ShutterOpen_Down)
        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnOpen_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOpen.MouseEnter
        btnOpen.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_ShutterOpen_Over)
    End Sub

    Private Sub btnOpen_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOpen.MouseLeave
        btnOpen.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_ShutterOpen)
        If m_bContinuousCamera Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnClose_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnClose.MouseDown
        btnClose.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_ShutterClose_Down)
        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnClose_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.MouseEnter
        btnClose.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_ShutterClose_Over)
    End Sub

    Private Sub btnClose_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.MouseLeave
        btnClose.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_ShutterClose)
        If m_bContinuousCamera Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnZoomOut_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnZoomOut.MouseDown
        btnZoomOut.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Out_Down)
        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnZoomOut_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnZoomOut.MouseEnter
        btnZoomOut.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Out_Over)
    End Sub

    Private Sub btnZoomOut_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnZoomOut.MouseLeave
        btnZoomOut.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Out)
        If m_bContinuousCamera Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other buttons, btnStop only changes image on press and does not call
    ''' MouseDownOnButton, so pressing it never starts a held move. Its command goes out through the
    ''' Click handler instead.
    ''' </summary>
    Private Sub btnStop_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnStop.MouseDown
        btnStop.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Stop_Down)
    End Sub

    Private Sub btnStop_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStop.MouseEnter
        btnStop.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Stop_Over)
    End Sub

    ''' <summary>
    ''' No stop is sent on leave for btnStop, in line with MouseUpOnButton, which returns early for
    ''' it.
    ''' </summary>
    Private Sub btnStop_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStop.MouseLeave
        btnStop.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Stop)
    End Sub
#End Region

    ''' <summary>
    ''' Single-step path shared by the direction, zoom, focus, shutter and btnStop buttons; btnCam
    ''' and btnPreset have their own Click handlers. Each guard below shows an error and stops
    ''' before any command is sent.
    ''' </summary>
    Private Sub btnLeftUp_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles btnLeftUp.Click, btnUp.Click, btnUpRight.Click, btnLeft.Click, btnRight.Click, btnLeftDown.Click, btnDown.Click, btnDownRight.Click, _
            btnZoomIn.Click, btnZoomOut.Click, btnFocusFar.Click, btnFocusNear.Click, _
            btnOpen.Click, btnClose.Click, btnStop.Click, btnStop.Click
        ' m_lsi is set only by SetCurrentCamera from an entry of the list, so it is Nothing when
        ' no camera was ever selected, for example after Load found none.
        If m_lsi Is Nothing Then
            MessageBox.Show(My.Resources.PTZ_Error_No_Server, My.Resources.IPServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        ' The item's Server is read afresh here rather than relying on the check made when the
        ' list was built at Load.
        If m_lsi.Server Is Nothing Then
            MessageBox.Show(My.Resources.PTZ_Error_No_Server, My.Resources.IPServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        If m_iCameraID = 0 Then
            MessageBox.Show(My.Resources.PTZ_Error_No_Camera, My.Resources.IPServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        ' Looks up the selected camera on its server by ID to read its type. If no camera with
        ' that ID is found, the loop ends without returning and the command is still sent.
        For Each cam As Camera In m_lsi.Server.Cameras
            If cam.CameraID = m_iCameraID Then
                If cam.IPCType.IsPTZContinuousMove AndAlso Not sender Is btnStop Then
                    ' Continuous-move cameras are driven by MouseDown and MouseUp instead, except
                    ' for Home, which starts no held move. Returning here means a press on such a
                    ' camera does not also send a single step when Click fires after MouseUp.
                    Return
                End If
            End If
        Next

        ' The button's Tag is the command name, set in the designer. For cameras with continuous
        ' move the click path sends only Home, because the check above returns for the others.
        CommandChannelCommands.SendPTZCommand(m_lsi, m_iCameraID, 50, 0, "PTZAction", CStr(CType(sender, PictureBox).Tag), "")
    End Sub

    ''' <summary>
    ''' Applies the entry at m_iIndex. It shows or hides each button pair by the camera type's
    ''' capabilities, then stores the camera's ID and server item for the command paths and puts its
    ''' name in the title.
    ''' </summary>
    Private Sub SetCurrentCamera()
        ' Guards the Item call. With an empty list or an index of -1, only the title changes and
        ' the previous m_iCameraID and m_lsi stay.
        If m_iIndex >= 0 And m_aryPTZCameras.Count > 0 Then
            Dim ptz_cam As PTZ_Cam = m_aryPTZCameras.Item(m_iIndex)
            ' Buttons for a capability the camera lacks are hidden, which also keeps them from
            ' being clicked. Visibility is set both ways every time, so buttons shown for a
            ' previous camera do not linger.
            If ptz_cam.Cam.IPCType.isZoom Then
                btnZoomIn.Visible = True
                btnZoomOut.Visible = True
            Else
                btnZoomIn.Visible = False
                btnZoomOut.Visible = False
            End If

            If ptz_cam.Cam.IPCType.isShutter Then
                btnOpen.Visible = True
                btnClose.Visible = True
            Else
                btnOpen.Visible = False
                btnClose.Visible = False
            End If

            If ptz_cam.Cam.IPCType.isFocus Then
                btnFocusFar.Visible = True
                btnFocusNear.Visible = True
            Else
                btnFocusFar.Visible = False
                btnFocusNear.Visible = False
            End If

            ' btnStop appears only for types that report isPTZHome, which matches its handling as
            ' the Home command in the Click path.
            If ptz_cam.Cam.IPCType.isPTZHome Then
                btnStop.Visible = True
            Else
                btnStop.Visible = False
            End If

            ' These two fields are what MouseDownOnButton, MouseUpOnButton and the Click handler
            ' read, so they are always changed together.
            m_iCameraID = ptz_cam.Cam.CameraID
            m_lsi = ptz_cam.lsi

            ' The title is the resource prefix followed directly by the camera name, with no
            ' separator added here.
            Me.Text = My.Resources.Mini_Ptz_Title & ptz_cam.Cam.CameraName
        Else
            ' Reached with an empty list or before any selection; the Unknown resource takes the
            ' place of the camera name.
            Me.Text = My.Resources.Mini_Ptz_Title & My.Resources.Unknown
        End If

    End Sub

    ''' <summary>
    ''' Advances to the next entry and wraps to 0 after the last, so with three cameras the index
    ''' goes -1, 0, 1, 2, 0. It is public, but it needs the list that Load builds.
    ''' </summary>
    Public Sub SetNextCamera()
        m_iIndex += 1
        ' An empty list also lands here with m_iIndex at 0. SetCurrentCamera then only sets the
        ' unknown title, because Count is 0.
        If m_iIndex >= m_aryPTZCameras.Count Then
            m_iIndex = 0
        End If
        ' The preset position belongs to the previous camera, so it is cleared on every switch.
        m_iPresetIndex = -1
        SetCurrentCamera()
    End Sub

    Private Sub SetNextPreset()
        If m_iIndex >= 0 And m_aryPTZCameras.Count > 0 Then
            Dim ptz_cam As PTZ_Cam = m_aryPTZCameras.Item(m_iIndex)
        End If
    End Sub

    ''' <summary>
    ''' Each click on btnCam moves on one camera in list order.
    ''' </summary>
    Private Sub btnCam_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCam.Click
        SetNextCamera()
    End Sub

    Private Sub btnPreset_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPreset.Click
        SetNextPreset()
    End Sub

    ''' <summary>
    ''' Selects the camera of that ID on the given server. A camera not in the list leaves the
    ''' current selection unchanged. This reads m_aryPTZCameras, which is only built during Load.
    ''' </summary>
    Public Sub SetInitialState(ByRef m_lsi As LocalServerItem, ByVal iCameraID As Integer)
        ' idx follows the loop position so a match can be stored as m_iIndex, and later
        ' SetNextCamera calls continue from there.
        Dim idx As Integer = 0
        For Each ptz As PTZ_Cam In m_aryPTZCameras
            ' Entries with no Cam are skipped but still counted, which keeps idx equal to the list
            ' position.
            If Not ptz.Cam Is Nothing Then
                ' The server item is matched by reference, so another LocalServerItem object for
                ' the same server does not match. Inside this method the name m_lsi refers to the
                ' parameter, not the field; the field is set by SetCurrentCamera.
                If ptz.Cam.CameraID = iCameraID AndAlso ptz.lsi Is m_lsi Then
                    m_iIndex = idx
                    m_iCameraID = iCameraID
                    m_lsi = m_lsi
                    SetCurrentCamera()
                    Exit Sub
                End If
            End If
            idx += 1
        Next
    End Sub

    ''' <summary>
    ''' Starts a held move. On a continuous-move camera it sends the button's Tag as a PTZAction and
    ''' sets m_bContinuousCamera. On any other camera, or with nothing selected, it does nothing,
    ''' and the Click handler sends the command for the buttons it handles.
    ''' </summary>
    Private Sub MouseDownOnButton(ByVal sender As Object, ByVal e As EventArgs)

        ' These guards return silently; the error boxes come from the Click handler.
        If m_lsi Is Nothing Then
            Return
        End If
        If m_lsi.Server Is Nothing Then
            Return
        End If

        If m_iCameraID = 0 Then
            Return
        End If
        ' Same lookup as the Click handler: a matching non-continuous type returns, while an ID
        ' missing from the server's list falls through and sends.
        For Each cam As Camera In m_lsi.Server.Cameras
            If cam.CameraID = m_iCameraID Then
                If Not cam.IPCType.IsPTZContinuousMove Then
                    Return
                End If
            End If
        Next
        ' Marks a held move so the MouseLeave handlers know to send its stop.
        m_bContinuousCamera = True
        ' Passes the same fixed 50 and 0 arguments as the other two send calls in this class.
        CommandChannelCommands.SendPTZCommand(m_lsi, m_iCameraID, 50, 0, "PTZAction", CStr(CType(sender, PictureBox).Tag), "")

    End Sub

    ''' <summary>
    ''' Ends a held move. On a continuous-move camera it sends the Tag with "Stop" appended and
    ''' clears m_bContinuousCamera. It runs on release through these handles and from each
    ''' MouseLeave handler while the flag is set, and it does not check the flag itself.
    ''' </summary>
    Private Sub MouseUpOnButton(ByVal sender As Object, ByVal e As EventArgs) _
        Handles btnLeftUp.MouseUp, btnUp.MouseUp, btnUpRight.MouseUp, btnLeft.MouseUp, btnStop.MouseUp, btnStop.MouseUp, _
            btnRight.MouseUp, btnLeftDown.MouseUp, btnDown.MouseUp, btnDownRight.MouseUp, _
            btnZoomIn.MouseUp, btnZoomOut.MouseUp, btnFocusNear.MouseUp, btnFocusFar.MouseUp, _
            btnOpen.MouseUp, btnClose.MouseUp
        ' The guards mirror MouseDownOnButton and return silently when no camera or server is
        ' selected.
        If m_lsi Is Nothing Then
            Return
        End If
        If m_lsi.Server Is Nothing Then
            Return
        End If

        If m_iCameraID = 0 Then
            Return
        End If
        ' A matching camera without continuous move returns, because its command already went out
        ' as a single step on Click.
        For Each cam As Camera In m_lsi.Server.Cameras
            If cam.CameraID = m_iCameraID Then
                ' Home starts no held move, so its release owes no stop.
                If Not cam.IPCType.IsPTZContinuousMove OrElse sender Is btnStop Then
                    Return
                End If
            End If
        Next
        ' Cleared before sending, so a later MouseLeave does not send a second stop for this
        ' press.
        m_bContinuousCamera = False
        ' The stop command name is formed by concatenation, so a button whose Tag were X would
        ' send XStop.
        CommandChannelCommands.SendPTZCommand(m_lsi, m_iCameraID, 50, 0, "PTZAction", CStr(CType(sender, PictureBox).Tag) & "Stop", "")
    End Sub

#Region "Class"
    ''' <summary>
    ''' Pairs a camera with the server item it came from, because each command is sent with both the
    ''' server item and the camera ID.
    ''' </summary>
    Private Class PTZ_Cam
        Public Cam As Camera
        Public lsi As LocalServerItem
    End Class
#End Region

End Class
