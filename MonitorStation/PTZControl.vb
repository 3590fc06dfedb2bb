' Hosts a collapsible panel of fifteen picture-box buttons that steer the camera selected in the
' camera layout. It either sends PTZ commands to that camera's server or, for cameras without PTZ
' or when chkDptz is checked, moves a zoom region on the layout item. tmrUpdateCamera polls
' CameraLayoutItem.m_CurrentLayoutItem, and each time the key changes it resolves server, camera
' and layout item into m_lsi, m_iCameraID and m_cli and sets m_Mode, which every button path
' reads. Continuous-move cameras get a start command on MouseDown and a stop on MouseUp or
' MouseLeave, while other PTZ cameras and zoom-region moves act on Click. Joystick events are
' queued and only sent when tmrJoystick drains the queue, which turns stick offsets into speed
' percentages and skips near-repeats.
Imports VISupport.UI
Imports Elvivex
Imports Elvivex.UI.CameraLayoutItem
Imports Elvivex.LIB
Imports Elvivex.UI
Imports System.Runtime.InteropServices
Imports System.Windows
Imports System.Drawing.Color

Public Class PTZControl

    ''' <summary>
    ''' Server of the selected camera. It is set by the camera tick (or through LSI) and passed to
    ''' every SendPTZCommand, so commands always go to whichever server was resolved last.
    ''' </summary>
    Private m_lsi As LocalServerItem
    ''' <summary>
    ''' Servers searched by the camera tick for the one whose UniqueServerID matches the selection
    ''' key. The tick enumerates this list without a null check, so it must be assigned before a
    ''' selection first resolves.
    ''' </summary>
    Public Property aryLsi() As Collections.ArrayList
        Get
            Return m_aryLsi
        End Get
        Set(ByVal Value As Collections.ArrayList)
            m_aryLsi = Value
        End Set
    End Property
    Private m_aryLsi As Collections.ArrayList

    Public Property LSI() As LocalServerItem
        Get
            Return m_lsi
        End Get
        Set(ByVal Value As LocalServerItem)
            m_lsi = Value
        End Set
    End Property

    ''' <summary>
    ''' Zero means no camera: the button paths return on 0, and the joystick only receives an ID
    ''' when it is greater than 0. The camera tick fills this from the selection key even when the
    ''' camera later proves invalid.
    ''' </summary>
    Private m_iCameraID As Integer
    Public Property CameraID() As Integer
        Get
            Return m_iCameraID
        End Get
        Set(ByVal Value As Integer)
            m_iCameraID = Value
        End Set
    End Property

    ''' <summary>
    ''' Layout item of the selected camera. It is the target of the digital zoom region in the Click
    ''' handler and of HandleZoom in chkDptz_CheckedChanged, and is Nothing when the item is not in
    ''' the main layout.
    ''' </summary>
    Private m_cli As CameraLayoutItem

    Private m_tt As ToolTip

    Private m_Layout As MainLayoutControl
    Public Property DisplayLayout() As MainLayoutControl
        Get
            Return m_Layout
        End Get
        Set(ByVal Value As MainLayoutControl)
            m_Layout = Value
        End Set
    End Property

    ''' <summary>
    ''' Key of the last selection handled by the camera tick; the tick does nothing while the key is
    ''' unchanged. VB string comparison treats Nothing as equal to String.Empty, so a Nothing
    ''' selection straight after start matches this value and the buttons keep their initial state.
    ''' </summary>
    Private m_strLastCamera As String = String.Empty
    ''' <summary>
    ''' Disabled ignores button input, PTZ_Camera sends commands to the server, and Zoom_Camera
    ''' moves the zoom region of m_cli instead of the camera.
    ''' </summary>
    Private Enum PTZ_Mode
        Disabled = 0
        PTZ_Camera = 1
        Zoom_Camera = 2
    End Enum

    ''' <summary>
    ''' picMaxMin_Click and SetBackgrounds decide the collapsed state only by comparing Height with
    ''' MIN_HEIGHT, so any other height counts as expanded.
    ''' </summary>
    Public Const REG_HEIGHT As Integer = 130
    Public Const MIN_HEIGHT As Integer = 21

    Private m_Mode As PTZ_Mode = PTZ_Mode.Disabled
    ''' <summary>
    ''' Step of the digital pan as a fraction of the frame (0.1 moves the region a tenth of the
    ''' width or height), and for zoom the fraction of the region's current size taken from or added
    ''' to each side.
    ''' </summary>
    Private m_dSpeed As Double = 0.1
    ''' <summary>
    ''' True between a continuous-move MouseDown and the stop that follows it. MouseLeave sends a
    ''' stop only while this is set, so passing over a button without pressing it sends nothing.
    ''' </summary>
    Private m_bContinuousCamera As Boolean = False

    ''' <summary>
    ''' Joystick actions waiting to be sent. onJoystickPTZCmd appends copies and tmrJoystick_Tick
    ''' drains and clears the list each tick.
    ''' </summary>
    Private m_jPTZAction As New Collections.ArrayList
    Private m_isPTZContinuousMove As Boolean = False
    Private m_isZoom As Boolean = False
    ''' <summary>
    ''' Starts True so the joystick counts as closed until a start succeeds. While set, the next
    ''' joystick tick closes the device, stops its timer and discards queued actions.
    ''' </summary>
    Private m_bCloseJoystick As Boolean = True
    ''' <summary>
    ''' Set only on a camera tick that picked a new PTZ camera and reset at the start of every
    ''' camera tick, so the joystick tick pushes the new camera ID only if it runs before the next
    ''' camera tick.
    ''' </summary>
    Private m_bCameraChg As Boolean = False

    Private m_Joystick As VIJoystickCtrl

    ''' <summary>
    ''' Each button has the same three handlers: MouseDown shows the pressed image and may start a
    ''' continuous move, MouseEnter shows the hover image, and MouseLeave restores the normal image
    ''' and stops a running continuous move.
    ''' </summary>
    Private Sub btnClose_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnClose.MouseDown
        btnClose.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_ShutterClose_Down)
        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnClose_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.MouseEnter
        btnClose.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_ShutterClose_Over)
    End Sub

    Private Sub btnClose_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.MouseLeave
        btnClose.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_ShutterClose)
        ' Leaving the button while a continuous move runs sends its stop, so dragging off a held
        ' button halts the camera.
        If m_bContinuousCamera = True Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnDown_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnDown.MouseDown
        btnDown.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Down_Down)
        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnDown_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.MouseEnter
        btnDown.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Down_Over)
    End Sub

    Private Sub btnDown_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.MouseLeave
        btnDown.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Down)
        If m_bContinuousCamera = True Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnDownRight_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnDownRight.MouseDown
        btnDownRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_DownR_Down)
        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnDownRight_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDownRight.MouseEnter
        btnDownRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_DownR_Over)
    End Sub

    Private Sub btnDownRight_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDownRight.MouseLeave
        btnDownRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_DownR)
        If m_bContinuousCamera = True Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnFocusFar_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnFocusFar.MouseDown
        btnFocusFar.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_FocusFar_Down)
        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnFocusFar_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFocusFar.MouseEnter
        btnFocusFar.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_FocusFar_Over)
    End Sub

    Private Sub btnFocusFar_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFocusFar.MouseLeave
        btnFocusFar.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_FocusFar)
        If m_bContinuousCamera = True Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnFocusNear_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnFocusNear.MouseDown
        btnFocusNear.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_FocusNear_Down)
        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnFocusNear_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFocusNear.MouseEnter
        btnFocusNear.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_FocusNear_Over)
    End Sub

    Private Sub btnFocusNear_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFocusNear.MouseLeave
        btnFocusNear.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_FocusNear)
        If m_bContinuousCamera = True Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnLeft_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnLeft.MouseDown
        btnLeft.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Left_Down)
        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnLeft_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLeft.MouseEnter
        btnLeft.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Left_Over)
    End Sub

    Private Sub btnLeft_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLeft.MouseLeave
        btnLeft.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Left)
        If m_bContinuousCamera = True Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnLeftDown_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnLeftDown.MouseDown
        btnLeftDown.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_DownL_Down)
        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnLeftDown_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLeftDown.MouseEnter
        btnLeftDown.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_DownL_Over)
    End Sub

    Private Sub btnLeftDown_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLeftDown.MouseLeave
        btnLeftDown.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_DownL)
        If m_bContinuousCamera = True Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnLeftUp_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnLeftUp.MouseDown
        btnLeftUp.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_UpL_Down)
        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnLeftUp_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLeftUp.MouseEnter
        btnLeftUp.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_UpL_Over)
    End Sub

    Private Sub btnLeftUp_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLeftUp.MouseLeave
        btnLeftUp.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_UpL)
        If m_bContinuousCamera = True Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnOpen_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnOpen.MouseDown
        btnOpen.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_ShutterOpen_Down)
        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnOpen_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.MouseEnter
        btnOpen.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_ShutterOpen_Over)
    End Sub

    Private Sub btnOpen_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.MouseLeave
        btnOpen.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_ShutterOpen)
        If m_bContinuousCamera = True Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnRight_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnRight.MouseDown
        btnRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Right_Down)
        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnRight_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRight.MouseEnter
        btnRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Right_Over)
    End Sub

    Private Sub btnRight_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRight.MouseLeave
        btnRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Right)
        If m_bContinuousCamera = True Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnStop_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnStop.MouseDown
        btnStop.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Stop_Down)
        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnStop_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.MouseEnter
        btnStop.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Stop_Over)
    End Sub

    Private Sub btnStop_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.MouseLeave
        btnStop.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Stop)
        If m_bContinuousCamera = True Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnUp_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnUp.MouseDown
        btnUp.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Up_Down)
        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnUp_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.MouseEnter
        btnUp.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Up_Over)
    End Sub

    Private Sub btnUp_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.MouseLeave
        btnUp.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Up)
        If m_bContinuousCamera = True Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnUpRight_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnUpRight.MouseDown
        btnUpRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_UpR_Down)
        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnUpRight_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpRight.MouseEnter
        btnUpRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_UpR_Over)
    End Sub

    Private Sub btnUpRight_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpRight.MouseLeave
        btnUpRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_UpR)
        If m_bContinuousCamera = True Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnZoomIn_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnZoomIn.MouseDown
        btnZoomIn.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_In_Down)
        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnZoomIn_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoomIn.MouseEnter
        btnZoomIn.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_In_Over)
    End Sub

    Private Sub btnZoomIn_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoomIn.MouseLeave
        btnZoomIn.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_In)
        If m_bContinuousCamera = True Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnZoomOut_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnZoomOut.MouseDown
        btnZoomOut.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Out_Down)
        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnZoomOut_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoomOut.MouseEnter
        btnZoomOut.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Out_Over)
    End Sub

    Private Sub btnZoomOut_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoomOut.MouseLeave
        btnZoomOut.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Out)
        If m_bContinuousCamera = True Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Starts a continuous move, and only in PTZ_Camera mode; in the other modes the Click handler
    ''' does the work. It returns without sending when there is no server or camera, or when the
    ''' matching camera does not support continuous move. If no camera in the list matches
    ''' m_iCameraID, the loop finishes and the command is still sent. The action name is the
    ''' button's Tag and the speed comes from tbSpeed.
    ''' </summary>
    Private Sub MouseDownOnButton(ByVal sender As Object, ByVal e As EventArgs)
        Select Case m_Mode
            Case PTZ_Mode.PTZ_Camera
                If m_lsi Is Nothing Then Return
                If m_lsi.Server Is Nothing Then Return
                If m_iCameraID = 0 Then Return
                For Each Cam As Camera In m_lsi.Server.Cameras
                    If Cam.CameraID = m_iCameraID Then
                        If Cam.IPCType.IsPTZContinuousMove = False Then
                            Exit Sub
                        End If
                    End If
                Next

                ' The flag is set before sending so MouseLeave knows a stop is owed.
                m_bContinuousCamera = True
                CommandChannelCommands.SendPTZCommand(m_lsi, m_iCameraID, tbSpeed.Value, 0, "PTZAction", CStr(CType(sender, PictureBox).Tag), "")
        End Select
    End Sub

    ''' <summary>
    ''' Ends a continuous move with the same guards as MouseDownOnButton, sending the button's Tag
    ''' with "Stop" appended; for example, Tag "cmdPanLeft" becomes "cmdPanLeftStop". It is called
    ''' from MouseUp unconditionally and from MouseLeave only while a move runs, so a release after
    ''' a leave sends the stop a second time.
    ''' </summary>
    Private Sub MouseUpOnButton(ByVal sender As Object, ByVal e As EventArgs)
        Select Case m_Mode
            Case PTZ_Mode.PTZ_Camera
                If m_lsi Is Nothing Then Exit Sub
                If m_lsi.Server Is Nothing Then Exit Sub
                If m_iCameraID = 0 Then Exit Sub
                For Each Cam As Camera In m_lsi.Server.Cameras
                    If Cam.CameraID = m_iCameraID Then
                        If Cam.IPCType.IsPTZContinuousMove = False Then
                            Exit Sub
                        End If
                    End If
                Next
                m_bContinuousCamera = False
                CommandChannelCommands.SendPTZCommand(m_lsi, m_iCameraID, tbSpeed.Value, 0, "PTZAction", CStr(CType(sender, PictureBox).Tag) & "Stop", "")
        End Select
    End Sub

    ''' <summary>
    ''' One MouseUp handler serves all fifteen buttons and always tries to send the stop for the
    ''' released button.
    ''' </summary>
    Private Sub btnZoomOut_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnZoomOut.MouseUp, btnOpen.MouseUp, btnFocusFar.MouseUp, btnFocusNear.MouseUp, btnDownRight.MouseUp, btnDown.MouseUp, btnLeftDown.MouseUp, btnRight.MouseUp, btnStop.MouseUp, btnLeft.MouseUp, btnUpRight.MouseUp, btnUp.MouseUp, btnLeftUp.MouseUp, btnClose.MouseUp, btnZoomIn.MouseUp
        MouseUpOnButton(sender, e)
    End Sub

    ''' <summary>
    ''' Stores the joystick setting as "1" or "0" and starts or stops the joystick to match. When no
    ''' joystick is found, unchecking the box re-enters this handler on the unchecked path, which
    ''' stores "0", so the stored setting ends up off. When a joystick starts, it gets the current
    ''' camera (if one is known), the close flag is cleared, and tmrJoystick runs.
    ''' </summary>
    Private Sub chkJPTZ_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkJPTZ.CheckedChanged
        If chkJPTZ.Checked Then
            VIConfig.VISetConfigureValue("EnableJoystick", "1")
            If m_Joystick Is Nothing Then
                Call startJoystick()
                If m_Joystick Is Nothing Then
                    MessageBox.Show("No attached joystick found ", "Joystick Not Found", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    chkJPTZ.Checked = False
                Else
                    If m_iCameraID > 0 Then
                        m_Joystick.CameraID = m_iCameraID
                        m_Joystick.IsPTZContinuousMove = m_isPTZContinuousMove
                    End If
                    m_bCloseJoystick = False
                    tmrJoystick.Enabled = True
                End If
            End If
        Else
            ' Unchecking closes the joystick directly and stops its timer, rather than leaving it
            ' to the tick through m_bCloseJoystick.
            VIConfig.VISetConfigureValue("EnableJoystick", "0")
            tmrJoystick.Enabled = False
            closeJoystick()
        End If
    End Sub

    ''' <summary>
    ''' When Activate fails, m_Joystick is set back to Nothing, so callers see that no joystick is
    ''' attached. The event handler is attached only when Activate succeeds. The joystick timer is
    ''' started either way.
    ''' </summary>
    Private Sub startJoystick()
        If m_Joystick Is Nothing Then
            ' The 4000 is passed to the constructor as it stands. An existing instance is reused
            ' rather than replaced.
            m_Joystick = New VIJoystickCtrl(4000)
        End If
        Try
            m_Joystick.Activate()
            ' Subscribing after Activate means a failed activation leaves no handler attached to
            ' the discarded instance.
            AddHandler m_Joystick.JoystickPTZCmd, AddressOf onJoystickPTZCmd
        Catch ex As Exception
            m_Joystick = Nothing
        Finally
            tmrJoystick.Start()
        End Try
    End Sub

    ''' <summary>
    ''' Deactivates and closes the device and drops the reference. It does nothing when no joystick
    ''' is open, so repeated calls are harmless.
    ''' </summary>
    Public Sub closeJoystick()
        If Not m_Joystick Is Nothing Then
            m_Joystick.DeActivate()
            m_Joystick.Close()
            m_Joystick = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Only queues the action; nothing is sent here. The timer tick sends it later, so a burst of
    ''' events between ticks collapses into one batch that passes through the repeat filter.
    ''' </summary>
    Public Sub onJoystickPTZCmd(ByVal sender As Object, ByVal e As JoystickMoveEventArgs)
        Debug_Joystick("" & Now.ToLongTimeString & " - From Joystick, current queue: " & m_jPTZAction.Count & " Command: " & e.ptzAction)
        Try
            ' The queued entry is a fresh object holding its own field values, not the event's
            ' argument object.
            Dim jme As New JoystickMoveEventArgs
            jme.ptzAction = e.ptzAction
            jme.rz = e.rz
            jme.x = e.x
            jme.y = e.y
            jme.z = e.z
            m_jPTZAction.Add(jme)
        Catch ex As Exception
            Debug_Joystick("" & Now.ToLongTimeString & " - OnPtzCommand Exception: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Takes every queued joystick action, then closes the joystick if requested, updates the
    ''' joystick's camera after a camera change, and sends each action with a speed derived from the
    ''' stick position. The outer Catch discards any error, so a failing tick loses the actions it
    ''' had already taken from the queue.
    ''' </summary>
    Private Sub tmrJoystick_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrJoystick.Tick
        Try
            'select and remove the movement action form the ActionList
            Dim actAction As New Collections.ArrayList
            ' The actions are copied into a local list and the queue is cleared before any
            ' sending, so events raised while commands go out wait for the next tick.
            For Each jme As JoystickMoveEventArgs In m_jPTZAction
                Dim jmenew As New JoystickMoveEventArgs

                jmenew.ptzAction = jme.ptzAction
                jmenew.rz = jme.rz
                jmenew.x = jme.x
                jmenew.y = jme.y
                jmenew.z = jme.z
                Debug_Joystick("" & Now.ToLongTimeString & " - Popping Command " & jme.ptzAction)
                actAction.Add(jmenew)
            Next
            m_jPTZAction.Clear()

            ' Closing happens before sending, and each action rechecks the flag, so once closing
            ' starts the drained actions are only logged as skipped.
            If m_bCloseJoystick = True Then
                Call closeJoystick()
                tmrJoystick.Enabled = False
            End If

            If m_iCameraID > 0 Then
                ' The joystick is told the new camera and whether it moves continuously, but only
                ' on the tick after a camera change and only while the joystick is meant to stay
                ' open.
                If m_bCameraChg = True And m_bCloseJoystick = False Then
                    If Not m_Joystick Is Nothing Then
                        m_Joystick.CameraID = m_iCameraID
                        m_Joystick.IsPTZContinuousMove = m_isPTZContinuousMove
                    End If
                End If
            End If
            ' Static locals keep the last sent action and speed across ticks of this control, so
            ' the repeat filter compares with what was sent on earlier ticks too.
            Static strLastAction As String = String.Empty
            Static iLastSpeed As Integer = 0
            For Each jme As JoystickMoveEventArgs In actAction
                If m_bCloseJoystick = False AndAlso Len(jme.ptzAction) > 0 Then
                    Dim dSpeed As Double = 0
                    Dim dPercentageZ As Double = 0
                    '-----------------------------------------------------------------
                    ' Calculate Speed
                    Dim tmpX As Integer = 0, tmpY As Integer = 0, percentage As Double = 0
                    ' Stop actions carry speed 0, so a stop always differs from a moving speed
                    ' and, unless it repeats the last action, passes the filter.
                    If jme.ptzAction.Contains("Stop") = True Then
                        percentage = 0
                    ElseIf jme.ptzAction.Contains("Zoom") = True Then
                        ' Zoom speed is the z offset from m_Z beyond the dead zone, as a share of
                        ' the range from the dead zone to m_Z. For example, with m_Z 1000,
                        ' DeadZone 100 and z 1550: (550 - 100) / (1000 - 100) * 100 = 50. When m_Z
                        ' is not positive, the speed stays 0.
                        If m_Joystick.m_Z > 0 Then
                            dPercentageZ = ((Math.Abs(jme.z - m_Joystick.m_Z) - m_Joystick.DeadZone) / (m_Joystick.m_Z - m_Joystick.DeadZone)) * 100
                        End If
                        percentage = Convert.ToInt32(dPercentageZ)
                    Else
                        ' Pan and tilt speed comes from the x and y offsets from m_X and m_Y, each
                        ' shrunk toward zero by the dead zone and set to 0 inside it. For example,
                        ' with m_X 1000 and DeadZone 100, x 1700 gives tmpX 600, and x 1050 gives
                        ' 0.
                        tmpX = jme.x - m_Joystick.m_X
                        tmpY = jme.y - m_Joystick.m_Y
                        If tmpX > 0 And tmpX > m_Joystick.DeadZone Then
                            tmpX = tmpX - m_Joystick.DeadZone
                        ElseIf tmpX < 0 And tmpX < -m_Joystick.DeadZone Then
                            tmpX = tmpX + m_Joystick.DeadZone
                        Else
                            tmpX = 0
                        End If
                        If tmpY > 0 And tmpY > m_Joystick.DeadZone Then
                            tmpY = tmpY - m_Joystick.DeadZone
                        ElseIf tmpY < 0 And tmpY < -m_Joystick.DeadZone Then
                            tmpY = tmpY + m_Joystick.DeadZone
                        Else
                            tmpY = 0
                        End If
                        ' The two axes combine as a vector length rounded by CInt, then are
                        ' divided by m_X for both axes and capped at 100. For example, tmpX 600
                        ' and tmpY 0 give 600 / 1000 = 60; tmpX and tmpY both 600 give about 849,
                        ' so 84.9.
                        Dim vector As Integer = CInt(Math.Sqrt((tmpX * tmpX) + (tmpY * tmpY)))
                        percentage = (vector / m_Joystick.m_X) * 100
                        If percentage > 100 Then percentage = 100
                    End If

                    '-----------------------------------------------------------------
                    ' Only SendC new speed value if the new actions speed is different from the preivous Value and it is > 10 Different then last time
                    If strLastAction = jme.ptzAction AndAlso (Math.Abs(percentage - iLastSpeed) < 10) Then
                        If m_bDebug Then
                            Debug_Joystick("" & Now.ToLongTimeString & " - " & jme.ptzAction & " speed = " & percentage.ToString & " skip")
                        End If
                        Continue For
                    End If
                    If m_bDebug Then
                        Debug_Joystick("" & Now.ToLongTimeString & " - " & jme.ptzAction & " speed = " & percentage.ToString)
                    End If
                    ' The command goes to the server and camera current at this tick, so actions
                    ' queued before a camera change are sent to the new camera.
                    CommandChannelCommands.SendPTZCommand(m_lsi, m_iCameraID, CInt(percentage), 0, "PTZAction", jme.ptzAction, "")

                    iLastSpeed = CInt(percentage)
                    strLastAction = jme.ptzAction
                Else
                    Debug_Joystick("" & Now.ToLongTimeString & " - " & jme.ptzAction & " skip")
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Appends each message to a fixed debug file through VI.WriteTestString. Callers already put
    ''' the time at the front of each message.
    ''' </summary>
    Private Sub Debug_Joystick(ByVal strMessage As String)
        Dim myTime As String = "" & Now.ToLongTimeString & " "
        VI.WriteTestString("C:\JoystickDebug.txt", strMessage)
    End Sub

    ''' <summary>
    ''' One tooltip per control; the text is assigned in PTZControl_Load from resources.
    ''' </summary>
    Private m_ttCamera As New ToolTip
    Private m_ttUpLeft As New ToolTip
    Private m_ttUp As New ToolTip
    Private m_ttUpRight As New ToolTip
    Private m_ttLeft As New ToolTip
    Private m_ttStop As New ToolTip
    Private m_ttRight As New ToolTip
    Private m_ttDownLeft As New ToolTip
    Private m_ttDown As New ToolTip
    Private m_ttDownRight As New ToolTip
    Private m_ttZoomIn As New ToolTip
    Private m_ttZoomOut As New ToolTip
    Private m_ttOpen As New ToolTip
    Private m_ttClose As New ToolTip
    Private m_ttPreset As New ToolTip
    Private m_ttFocusNear As New ToolTip
    Private m_ttFocusFar As New ToolTip

    ''' <summary>
    ''' Only raises the close flag; the joystick itself is closed by the next tmrJoystick tick.
    ''' </summary>
    Private Sub PTZControl_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        m_bCloseJoystick = True
    End Sub

    ''' <summary>
    ''' Sets the normal images and tooltips, opens the panel at full height, and starts
    ''' tmrUpdateCamera. The first camera tick also restores the stored joystick setting.
    ''' </summary>
    Private Sub PTZControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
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
        btnOpen.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_ShutterOpen)
        btnClose.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_ShutterClose)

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


        pnlTitle.BackgroundImage = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Panel_Background)
        picMaxMin.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Control_Down)
        picPopOut.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PopOut)
        Me.Height = REG_HEIGHT
        m_tt = New ToolTip
        m_tt.SetToolTip(picMaxMin, My.Resources.Minimize)
        m_tt.SetToolTip(lblTitle, My.Resources.MoveCameras)
        m_tt.SetToolTip(picPopOut, My.Resources.PTZ_Popout)
        tmrUpdateCamera.Start()
    End Sub

    ''' <summary>
    ''' Collapses the panel for callers, but unlike picMaxMin_Click it leaves tmrUpdateCamera
    ''' running, and it sets a literal tooltip rather than the resource text.
    ''' </summary>
    Public Sub SetToMin()
        Me.Height = MIN_HEIGHT
        m_tt.SetToolTip(picMaxMin, "Maximize")
        picMaxMin.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Control_Up)
    End Sub

    ''' <summary>
    ''' Handles Click for all fifteen buttons. With chkDptz checked, this one click runs as
    ''' Zoom_Camera and the saved mode is restored at the end. In PTZ_Camera mode it reports a
    ''' missing server or camera, leaves continuous-move cameras to the MouseDown/MouseUp pair, and
    ''' otherwise sends one command named by the Tag at tbSpeed. In Zoom_Camera mode it moves the
    ''' normalized zoom region of m_cli.
    ''' </summary>
    Private Sub btnLeftUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLeftUp.Click, btnClose.Click, btnDown.Click, btnDownRight.Click, btnFocusFar.Click, btnFocusNear.Click, btnUp.Click, btnUpRight.Click, btnZoomIn.Click, btnZoomOut.Click, btnOpen.Click, btnLeft.Click, btnStop.Click, btnLeftDown.Click, btnRight.Click
        Dim dZoomSpeed As Double

        Dim mydMode As PTZ_Mode = m_Mode
        If chkDptz.Checked = True Then
            m_Mode = PTZ_Mode.Zoom_Camera
        End If
        Dim dLeft As Double, dRight As Double, dTop As Double, dBottom As Double

        Select Case m_Mode
            Case PTZ_Mode.Disabled
                Exit Sub
            Case PTZ_Mode.PTZ_Camera
                If m_lsi Is Nothing Then
                    MessageBox.Show(My.Resources.PTZ_Error_No_Server, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                End If
                If m_lsi.Server Is Nothing Then
                    MessageBox.Show(My.Resources.PTZ_Error_No_Server, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                End If
                If m_iCameraID = 0 Then
                    MessageBox.Show(My.Resources.PTZ_Error_No_Camera, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                End If
                ' Cameras that move continuously were already started and stopped by the mouse
                ' handlers, so a click on them must not send a second command.
                For Each Cam As Camera In m_lsi.Server.Cameras
                    If Cam.CameraID = m_iCameraID Then
                        If Cam.IPCType.IsPTZContinuousMove = True Then
                            Exit Sub
                        End If
                    End If
                Next

                CommandChannelCommands.SendPTZCommand(m_lsi, m_iCameraID, tbSpeed.Value, 0, "PTZAction", CStr(CType(sender, PictureBox).Tag), "")
            Case PTZ_Mode.Zoom_Camera
                If m_cli Is Nothing Then
                    Exit Sub
                End If

                ' The region arrives by reference as left, top, right and bottom fractions of the
                ' frame, from 0 to 1.
                m_cli.GetZoomRegionParams(dLeft, dTop, dRight, dBottom)
                Select Case CStr(CType(sender, PictureBox).Tag)

                    ' A pan step shifts both edges of an axis by m_dSpeed, keeping the size. Near
                    ' the low edge, the region is instead shifted to touch 0; for example, left
                    ' 0.05 and right 0.55 become 0 and 0.5.
                    Case "cmdLeftUp"
                        If dLeft > m_dSpeed Then
                            dLeft = dLeft - m_dSpeed
                            dRight = dRight - m_dSpeed

                        Else
                            dRight = dRight - dLeft
                            dLeft = 0
                        End If
                        If dTop > m_dSpeed Then
                            dTop = dTop - m_dSpeed
                            dBottom = dBottom - m_dSpeed
                        Else
                            dBottom = dBottom - dTop
                            dTop = 0
                        End If
                    Case "cmdRightUp"
                        ' On the high side the limit is the fixed 0.9 rather than m_dSpeed. Past
                        ' it, the region is shifted to touch 1; for example, left 0.45 and right
                        ' 0.95 become 0.5 and 1.
                        If dRight > 0.9 Then
                            dLeft = dLeft + (1 - dRight)
                            dRight = 1
                        Else
                            dLeft = dLeft + m_dSpeed
                            dRight = dRight + m_dSpeed
                        End If

                        If dTop > m_dSpeed Then
                            dTop = dTop - m_dSpeed
                            dBottom = dBottom - m_dSpeed
                        Else
                            dBottom = dBottom - dTop
                            dTop = 0
                        End If
                    Case "cmdDownLeft"
                        If dLeft > m_dSpeed Then
                            dLeft = dLeft - m_dSpeed
                            dRight = dRight - m_dSpeed
                        Else
                            dRight = dRight - dLeft
                            dLeft = 0
                        End If
                        If dBottom > 0.9 Then
                            dTop = dTop + (1 - dBottom)
                            dBottom = 1
                        Else
                            dTop = dTop + m_dSpeed
                            dBottom = dBottom + m_dSpeed
                        End If
                    Case "cmdDownRight"
                        If dRight > 0.9 Then
                            dLeft = dLeft + (1 - dRight)
                            dRight = 1
                        Else
                            dLeft = dLeft + m_dSpeed
                            dRight = dRight + m_dSpeed
                        End If
                        If dBottom > 0.9 Then
                            dTop = dTop + (1 - dBottom)
                            dBottom = 1
                        Else
                            dTop = dTop + m_dSpeed
                            dBottom = dBottom + m_dSpeed
                        End If

                    Case "cmdPanLeft"
                        If dLeft > m_dSpeed Then
                            dLeft = dLeft - m_dSpeed
                            dRight = dRight - m_dSpeed
                        Else
                            dRight = dRight - dLeft
                            dLeft = 0
                        End If
                    Case "cmdPanRight"
                        If dRight > 0.9 Then
                            dLeft = dLeft + (1 - dRight)
                            dRight = 1
                        Else
                            dLeft = dLeft + m_dSpeed
                            dRight = dRight + m_dSpeed
                        End If
                    Case "cmdTiltUp"
                        If dTop > m_dSpeed Then
                            dTop = dTop - m_dSpeed
                            dBottom = dBottom - m_dSpeed
                        Else
                            dBottom = dBottom - dTop
                            dTop = 0
                        End If
                    Case "cmdTiltDown"
                        If dBottom > 0.9 Then
                            dTop = dTop + (1 - dBottom)
                            dBottom = 1
                        Else
                            dTop = dTop + m_dSpeed
                            dBottom = dBottom + m_dSpeed
                        End If
                    ' Zoom in takes m_dSpeed of the region's size from each side of both axes, so
                    ' each click keeps 80% of the width. For example, 0 to 1 becomes 0.1 to 0.9,
                    ' then 0.18 to 0.82. Because the region only shrinks, the edges never cross
                    ' and no clamping is done.
                    Case "cmdZoomIn"
                        dZoomSpeed = m_dSpeed * Math.Abs(dLeft - dRight)
                        dLeft = dLeft + dZoomSpeed
                        dRight = dRight - dZoomSpeed
                        dZoomSpeed = m_dSpeed * Math.Abs(dTop - dBottom)
                        dTop = dTop + dZoomSpeed
                        dBottom = dBottom - dZoomSpeed
                        m_cli.ZoomType = CameraLayoutItem.Zoom_Region_Enum.ZoomIn
                    ' Zoom out adds m_dSpeed of the current size to each side and clamps the
                    ' result to 0 to 1. For example, 0.18 to 0.82 (width 0.64) becomes 0.116 to
                    ' 0.884, so zooming out does not exactly undo a zoom in.
                    Case "cmdZoomOut"
                        dZoomSpeed = m_dSpeed * Math.Abs(dLeft - dRight)
                        dLeft = dLeft - dZoomSpeed
                        If dLeft < 0 Then dLeft = 0
                        dRight = dRight + dZoomSpeed
                        If dRight > 1 Then dRight = 1
                        dZoomSpeed = m_dSpeed * Math.Abs(dTop - dBottom)
                        dTop = dTop - dZoomSpeed
                        If dTop < 0 Then dTop = 0
                        dBottom = dBottom + dZoomSpeed
                        If dBottom > 1 Then dBottom = 1
                        m_cli.ZoomType = CameraLayoutItem.Zoom_Region_Enum.ZoomOut
                    ' The stop button resets the region to the whole frame.
                    Case "cmdStop"
                        dLeft = 0
                        dTop = 0
                        dRight = 1
                        dBottom = 1
                End Select
                ' Tags without a case here, such as focus and shutter, leave the region as it was,
                ' but it is still written back and ZoomChange is still called.
                m_cli.SetZoomRegionParams(dLeft, dTop, dRight, dBottom)
                m_cli.ZoomChange()
        End Select
        m_Mode = mydMode
    End Sub

    ''' <summary>
    ''' Clicking the button, the title label or the title panel toggles between collapsed and full
    ''' height. The camera timer stops while collapsed, so selections made then are picked up, by
    ''' key comparison, only after expanding.
    ''' </summary>
    Private Sub picMaxMin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picMaxMin.Click, lblTitle.Click, pnlTitle.Click
        If Me.Height = MIN_HEIGHT Then
            m_tt.SetToolTip(picMaxMin, My.Resources.Minimize)
            Me.Height = REG_HEIGHT
            picMaxMin.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Control_Down)
            tmrUpdateCamera.Start()
        Else
            m_tt.SetToolTip(picMaxMin, My.Resources.Maximize)
            Me.Height = MIN_HEIGHT
            picMaxMin.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Control_Up)
            tmrUpdateCamera.Stop()
        End If
    End Sub

    Private m_bDebug As Boolean = False
    ''' <summary>
    ''' Set only after the stored joystick setting has been read without error, so a failure there
    ''' is retried on the next camera tick.
    ''' </summary>
    Private m_bInitialized As Boolean = False
    ''' <summary>
    ''' Runs on a timer while the panel is expanded. On its first run it restores the joystick from
    ''' the stored setting. When the selected layout key changes, it resolves the server, camera and
    ''' layout item, chooses the mode and which buttons show, and enables or disables all fifteen
    ''' buttons together.
    ''' </summary>
    Private Sub tmrUpdateCamera_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrUpdateCamera.Tick
        Dim X As Double, Y As Double, Zoom_Left As Double, Zoom_Top As Double

        ' We do not want to flag a camera valid if no zoom regions may be created 
        Dim bValidCamera As Boolean = False
        ' btnUp's Enabled state stands for the previous validity and decides below whether the
        ' images and colors need swapping.
        Dim bOrg As Boolean = btnUp.Enabled
        If m_bInitialized = False Then
            Try
                Dim strJPTZ As String = VIConfig.VIGetConfigureValue("EnableJoystick")

                If Val(strJPTZ) = 1 Then
                    ' The handler is detached, so checking the box here does not write the setting
                    ' back. The joystick is started directly instead, and with none attached the box
                    ' is cleared again while the stored setting stays.
                    RemoveHandler chkJPTZ.CheckedChanged, AddressOf chkJPTZ_CheckedChanged
                    chkJPTZ.Checked = True
                    Call startJoystick()
                    If m_Joystick Is Nothing Then
                        chkJPTZ.Checked = False
                    Else
                        m_bCloseJoystick = False
                        tmrJoystick.Enabled = True
                    End If
                    AddHandler chkJPTZ.CheckedChanged, AddressOf chkJPTZ_CheckedChanged
                End If
                m_bInitialized = True
            Catch ex As Exception
            End Try
        End If
        ' Cleared on every tick so the joystick tick only sees a camera change until this tick
        ' runs again.
        m_bCameraChg = False

        Dim str As String = CameraLayoutItem.m_CurrentLayoutItem

        If m_strLastCamera = str Then
            Exit Sub
        End If

        m_strLastCamera = str
        Dim lsi As LocalServerItem
        ' No selection leaves the camera invalid, and every button is disabled below.
        If str Is Nothing Then
            bValidCamera = False
        Else
            ' The key must split on "_" into exactly four parts: part 1 is matched to the server's
            ' UniqueServerID, part 2 is the camera ID and part 3 the layout item ID. For example,
            ' "a_12_3_7" gives server 12, camera 3 and item 7. Any other count leaves the camera
            ' invalid.
            Dim strArray() = str.Split("_")

            If strArray.Length = 4 Then
                For Each lsi In m_aryLsi
                    If Not lsi.Server Is Nothing Then
                        ' Parts 1 to 3 must be numeric, since CLng, the implicit Integer
                        ' conversion and CULng throw otherwise.
                        If lsi.Server.UniqueServerID = CLng(strArray(1)) Then
                            m_lsi = lsi
                            ' The server and camera are stored before the camera is looked up, so
                            ' they stay changed even when the lookup below fails.
                            m_iCameraID = strArray(2)
                            ' We want to check if the camera is PTZ 

                            Dim tmpcam As Camera = m_lsi.Server.Cameras.GetCameraID(m_iCameraID)
                            ' When the server does not know the camera, the search stops with the
                            ' camera invalid and m_Mode left as it was.
                            If tmpcam Is Nothing Then Exit For
                            ' The layout item is taken before chkDptz changes, so its
                            ' CheckedChanged sets HandleZoom on this item, not the previous one.
                            ' Nothing when the item is not in the main layout.
                            Dim tmp As CameraLayoutItem = MainLayoutControl.GetCameraLayoutByID(CULng(strArray(3)))
                            m_cli = tmp
                            ' Real PTZ is used only for PTZ cameras whose CameraGroup is not -1.
                            ' Unchecking chkDptz turns HandleZoom off on the new item, and the
                            ' shutter, focus and home buttons are shown only when the camera type
                            ' supports them. The camera counts as valid even without a layout
                            ' item.
                            If tmpcam.IPCType.IsPTZ And Not tmpcam.CameraGroup = -1 Then
                                chkDptz.Enabled = True
                                chkDptz.Checked = False
                                chkJPTZ.Enabled = True
                                m_bCameraChg = True
                                m_isPTZContinuousMove = tmpcam.IPCType.IsPTZContinuousMove
                                m_isZoom = tmpcam.IPCType.isZoom
                                m_Mode = PTZ_Mode.PTZ_Camera
                                bValidCamera = True

                                ' shutter control
                                If tmpcam.IPCType.isShutter Then
                                    btnOpen.Visible = True
                                    btnClose.Visible = True
                                Else
                                    btnOpen.Visible = False
                                    btnClose.Visible = False
                                End If

                                ' focus control
                                If tmpcam.IPCType.isFocus Then
                                    btnFocusFar.Visible = True
                                    btnFocusNear.Visible = True
                                Else
                                    btnFocusFar.Visible = False
                                    btnFocusNear.Visible = False

                                End If

                                If tmpcam.IPCType.isPTZHome Then
                                    btnStop.Visible = True
                                Else
                                    btnStop.Visible = False
                                End If

                                If Not tmp Is Nothing Then
                                    tmp.GetZoomRegionParams(Zoom_Left, Zoom_Top, X, Y)
                                    bValidCamera = True
                                End If
                            Else
                                ' Any other camera gets digital zoom only: chkDptz is checked and
                                ' locked, which turns HandleZoom on for the item, and the panel is
                                ' usable only when the layout item exists.
                                chkDptz.Enabled = False
                                chkDptz.Checked = True
                                chkJPTZ.Enabled = False

                                btnOpen.Visible = False
                                btnClose.Visible = False

                                ' focus control
                                btnFocusFar.Visible = False
                                btnFocusNear.Visible = False

                                If Not tmp Is Nothing Then

                                    tmp.GetZoomRegionParams(Zoom_Left, Zoom_Top, X, Y)
                                    bValidCamera = True
                                    m_Mode = PTZ_Mode.Zoom_Camera
                                Else
                                    m_Mode = PTZ_Mode.Disabled
                                    bValidCamera = False
                                End If
                            End If
                            Exit For
                        End If
                    End If
                Next
            End If
        End If


        ' Enabled follows validity for all fifteen buttons, while visibility was set above by
        ' camera capability.
        btnLeftUp.Enabled = bValidCamera
        btnUp.Enabled = bValidCamera
        btnUpRight.Enabled = bValidCamera
        btnLeft.Enabled = bValidCamera
        btnStop.Enabled = bValidCamera
        btnRight.Enabled = bValidCamera
        btnLeftDown.Enabled = bValidCamera
        btnDown.Enabled = bValidCamera
        btnDownRight.Enabled = bValidCamera
        btnFocusFar.Enabled = bValidCamera
        btnFocusNear.Enabled = bValidCamera
        btnZoomIn.Enabled = bValidCamera
        btnZoomOut.Enabled = bValidCamera
        btnOpen.Enabled = bValidCamera
        btnClose.Enabled = bValidCamera


        ' The images and background colors are swapped only when validity changes: the normal
        ' images and one background color when valid, the disabled images and another color when
        ' not.
        If bValidCamera <> bOrg Then
            If bValidCamera = True Then
                pnlPtz.BackColor = FromArgb(243, 244, 246)
                Me.BackColor = FromArgb(243, 244, 246)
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
                btnOpen.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_ShutterOpen)
                btnClose.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_ShutterClose)
            Else
                pnlPtz.BackColor = FromArgb(217, 217, 217)
                Me.BackColor = FromArgb(217, 217, 217)
                btnLeftUp.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_UpL_Disabled)
                btnUp.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Up_Disabled)
                btnUpRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_UpR_Disabled)
                btnLeft.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Left_Disabled)
                btnStop.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Stop_Disabled)
                btnRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Right_Disabled)
                btnLeftDown.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_DownL_Disabled)
                btnDown.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Down_Disabled)
                btnDownRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_DownR_Disabled)
                btnFocusFar.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_FocusFar_Disabled)
                btnFocusNear.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_FocusNear_Disabled)
                btnZoomIn.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_In_Disabled)
                btnZoomOut.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_Out_Disabled)
                btnOpen.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_ShutterOpen_Disabled)
                btnClose.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PTZ_ShutterClose_Disabled)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Passes the checkbox state to the selected layout item's HandleZoom. The camera tick also
    ''' changes this checkbox on each new selection, which lands here after m_cli is already the new
    ''' item.
    ''' </summary>
    Private Sub chkDptz_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDptz.CheckedChanged
        If m_cli IsNot Nothing Then
            m_cli.HandleZoom = chkDptz.Checked
        End If
    End Sub

    ''' <summary>
    ''' Opens a separate PTZOperations window over the same servers, with the PTZ cycle time from
    ''' the options, starting from the current server and camera. The initial camera ID is read
    ''' again from part 2 of the current layout key when that key has four parts.
    ''' </summary>
    Private Sub picPopOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picPopOut.Click
        Dim ptzOps As New Elvivex.UI.PTZOperations(m_aryLsi, MonitorStation.m_mOptions.PTZCycleTime)
        ptzOps.SetInitialState(m_lsi, m_iCameraID)
        Dim str As String = CameraLayoutItem.m_CurrentLayoutItem
        ' We want to set the initial values
        If str Is Nothing = False Then
            Dim strArray() = str.Split("_")
            If strArray.Length = 4 Then
                ptzOps.InitialCameraID = CInt(strArray(2))
            End If
        End If
        ptzOps.Show()
    End Sub

    ''' <summary>
    ''' True while the mouse is over the title area. pnlTitle.MouseMove also sets it, so the
    ''' backgrounds are redrawn on every move over the panel.
    ''' </summary>
    Private m_bMouseOver As Boolean = False
    Private Sub LiveEventAlarms_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlTitle.MouseEnter, lblTitle.MouseEnter, picMaxMin.MouseEnter, pnlTitle.MouseMove
        m_bMouseOver = True
        SetBackgrounds()
    End Sub

    Private Sub LiveEventAlarms_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlTitle.MouseLeave, lblTitle.MouseLeave, picMaxMin.MouseLeave
        m_bMouseOver = False
        SetBackgrounds()
    End Sub

    ''' <summary>
    ''' Chooses among four image sets by collapsed or expanded height and hover state, with the
    ''' hover label color in both heights.
    ''' </summary>
    Private Sub SetBackgrounds()
        If Me.Height = MIN_HEIGHT Then

            If m_bMouseOver Then
                picMaxMin.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Conrtol_Up_Sel)
                pnlTitle.BackgroundImage = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Panel_Background_Sel)
                lblTitle.BackColor = FromArgb(194, 224, 255)
                picPopOut.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PopOut_sel)

            Else
                picMaxMin.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Control_Up)
                pnlTitle.BackgroundImage = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Panel_Background)
                lblTitle.BackColor = FromArgb(217, 220, 229)
                picPopOut.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PopOut)
            End If
        Else

            If m_bMouseOver Then
                picMaxMin.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Control_Down_Sel)
                pnlTitle.BackgroundImage = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Panel_Background_Sel)
                lblTitle.BackColor = FromArgb(194, 224, 255)
                picPopOut.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PopOut_sel)
            Else
                picMaxMin.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Control_Down)
                pnlTitle.BackgroundImage = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Panel_Background)
                lblTitle.BackColor = FromArgb(217, 220, 229)
                picPopOut.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PopOut)
            End If

        End If
    End Sub
End Class
