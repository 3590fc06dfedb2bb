' Drives a pan, tilt and zoom control window: the user picks a server and a PTZ camera, and the
' image buttons send PTZ commands through CommandChannelCommands at the speed slider's value.
' Cameras that move continuously get a start command on mouse down and a stop command on mouse up
' or leave. Other cameras get one command per click. Presets are fetched on a worker thread into
' m_aryCycleList, which is guarded by SyncLock and copied into the list box by a UI timer. Preset
' add, delete, recall and cycling all act on the server and camera held in m_lsi and m_iCameraID,
' which the two combo boxes keep current.
Imports Elvivex.LIB.C2SClient
Imports Elvivex.LIB

''' <summary>
''' Callers construct it with the server list and the cycle seconds, may set InitialCameraID before
''' the form loads, and may call SetInitialState afterwards to move the selection.
''' </summary>
Public Class PTZOperations
    ''' <summary>
    ''' Server that commands go to. LoadServerList sets it to the first item whose Server is not
    ''' Nothing, and cboServer's handler resets it on each pick. While it is Nothing the command
    ''' paths return early.
    ''' </summary>
    Private m_lsi As LocalServerItem

    ''' <summary>
    ''' Server list given to the constructor; the same ArrayList object is passed on to the live
    ''' window.
    ''' </summary>
    Private m_aryLsi As ArrayList
    ''' <summary>
    ''' Selected camera, with 0 meaning none; the click, mouse-down and mouse-up paths all return
    ''' early on 0.
    ''' </summary>
    Private m_iCameraID As Integer
    Private m_lstPresetControl As ListBox
    ''' <summary>
    ''' Camera to open on, read when the form loads; values of 0 or less skip InitializeCamera.
    ''' </summary>
    Private m_iInitialID As Integer
    ''' <summary>
    ''' Presets of the selected camera. getPreset fills it on the worker thread and AddPreset and
    ''' DeletePreset fill it on the UI thread; the timer and btnStartCycle read it. The code takes
    ''' SyncLock on this list itself while changing or copying it.
    ''' </summary>
    Private m_aryCycleList As ArrayList
    ''' <summary>
    ''' Seconds given to the constructor; btnStartCycle multiplies them by 1000, so 15 is sent as
    ''' "15000".
    ''' </summary>
    Private m_iCycleSeconds As Integer
    ''' <summary>
    ''' Set True when a press starts a continuous move and False when its stop is sent. The
    ''' MouseLeave handlers check it to send the stop when the pointer leaves a held button. One
    ''' flag serves all buttons.
    ''' </summary>
    Private m_bContinuousCamera As Boolean = False

    ''' <summary>
    ''' Takes effect only if set before the form loads, since it is read through the Load handler.
    ''' </summary>
    Public Property InitialCameraID() As Integer
        Set(ByVal value As Integer)
            m_iInitialID = value
        End Set
        Get
            Return m_iInitialID
        End Get
    End Property

    ''' <summary>
    ''' The list reference is stored as given. The cycle list is created here so the lock target
    ''' exists before the timer or the worker thread touch it.
    ''' </summary>
    Public Sub New(ByRef aryLsi As ArrayList, ByVal iCycleSeconds As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_aryLsi = aryLsi
        m_iCycleSeconds = iCycleSeconds
        m_aryCycleList = New ArrayList()
        m_bNeedRefreshPresets = False

    End Sub

    ''' <summary>
    ''' Each movement button swaps to its pressed image, then hands the press to MouseDownOnButton,
    ''' which sends a start command only for continuous-move cameras. For other cameras the single
    ''' command comes from the shared Click handler.
    ''' </summary>
    Private Sub btnDown_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnDown.MouseDown
        btnDown.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.TiltDown_Down)

        MouseDownOnButton(sender, e)
    End Sub

    ''' <summary>
    ''' Hover only changes the image; nothing is sent to the camera.
    ''' </summary>
    Private Sub btnDown_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.MouseEnter
        btnDown.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.TiltDown_Over)
    End Sub

    ''' <summary>
    ''' Restores the normal image. If a continuous move was started and not yet stopped, leaving the
    ''' button sends the stop for this button's action through MouseUpOnButton.
    ''' </summary>
    Private Sub btnDown_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.MouseLeave
        btnDown.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.TiltDown)

        If m_bContinuousCamera = True Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Same press, hover and leave pattern as the tilt-down button, for the down-right diagonal.
    ''' </summary>
    Private Sub btnDownRight_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnDownRight.MouseDown
        btnDownRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.DownRight_Down)

        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnDownRight_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDownRight.MouseEnter
        btnDownRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.DownRight_Over)
    End Sub

    Private Sub btnDownRight_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDownRight.MouseLeave
        btnDownRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.DownRight)

        If m_bContinuousCamera = True Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnLeft_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnLeft.MouseDown
        btnLeft.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.PanLeft_Down)

        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnLeft_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLeft.MouseEnter
        btnLeft.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.PanLeft_Over)
    End Sub

    Private Sub btnLeft_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLeft.MouseLeave
        btnLeft.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.PanLeft)

        If m_bContinuousCamera = True Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnLeftDown_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnLeftDown.MouseDown
        btnLeftDown.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.DownLeft_Down)

        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnLeftDown_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLeftDown.MouseEnter
        btnLeftDown.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.DownLeft_Over)
    End Sub

    Private Sub btnLeftDown_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLeftDown.MouseLeave
        btnLeftDown.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.DownLeft)

        If m_bContinuousCamera = True Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnLeftUp_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnLeftUp.MouseDown
        btnLeftUp.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.UpLeft_Down)

        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnLeftUp_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLeftUp.MouseEnter
        btnLeftUp.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.UpLeft_Over)
    End Sub

    Private Sub btnLeftUp_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLeftUp.MouseLeave
        btnLeftUp.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.UpLeft)

        If m_bContinuousCamera = True Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnRight_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnRight.MouseDown
        btnRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.PanRight_Down)

        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnRight_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRight.MouseEnter
        btnRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.PanRight_Over)
    End Sub

    Private Sub btnRight_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRight.MouseLeave
        btnRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.PanRight)

        If m_bContinuousCamera = True Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnUp_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnUp.MouseDown
        btnUp.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.TiltUp_Down)

        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnUp_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.MouseEnter
        btnUp.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.TiltUp_Over)
    End Sub

    Private Sub btnUp_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.MouseLeave
        btnUp.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.TiltUp)

        If m_bContinuousCamera = True Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnUpRight_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnUpRight.MouseDown
        btnUpRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.UpRight_Down)

        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnUpRight_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpRight.MouseEnter
        btnUpRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.UpRight_Over)
    End Sub

    Private Sub btnUpRight_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpRight.MouseLeave
        btnUpRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.UpRight)

        If m_bContinuousCamera = True Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Focus, zoom and shutter buttons follow the same pattern. Their visibility is set per camera
    ''' in cboCamera_SelectedIndexChanged, and hidden controls raise no mouse events.
    ''' </summary>
    Private Sub btnFocusFar_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnFocusFar.MouseDown
        btnFocusFar.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.Focus_Far_Down)

        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnFocusFar_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFocusFar.MouseEnter
        btnFocusFar.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.Focus_Far_Over)
    End Sub

    Private Sub btnFocusFar_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFocusFar.MouseLeave
        btnFocusFar.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.Focus_Far)

        If m_bContinuousCamera = True Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnFocusNear_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnFocusNear.MouseDown
        btnFocusNear.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.Focus_Near_Down)

        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnFocusNear_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFocusNear.MouseEnter
        btnFocusNear.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.Focus_Near_Over)
    End Sub

    Private Sub btnFocusNear_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFocusNear.MouseLeave
        btnFocusNear.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.Focus_Near)

        If m_bContinuousCamera = True Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnZoomIn_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnZoomIn.MouseDown
        btnZoomIn.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.Zoom_In_Down)

        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnZoomIn_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoomIn.MouseEnter
        btnZoomIn.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.Zoom_In_Over)
    End Sub

    Private Sub btnZoomIn_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoomIn.MouseLeave
        btnZoomIn.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.Zoom_In)

        If m_bContinuousCamera = True Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Shown only when the camera's IPCType reports isShutter.
    ''' </summary>
    Private Sub btnOpen_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnOpen.MouseDown
        btnOpen.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.Shutter_Open_Down)

        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnOpen_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.MouseEnter
        btnOpen.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.Shutter_Open_Over)
    End Sub

    Private Sub btnOpen_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.MouseLeave
        btnOpen.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.Shutter_Open)

        If m_bContinuousCamera = True Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnClose_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnClose.MouseDown
        btnClose.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.Shutter_Close_Down)

        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnClose_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.MouseEnter
        btnClose.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.Shutter_Close_Over)
    End Sub

    Private Sub btnClose_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.MouseLeave
        btnClose.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.Shutter_Close)

        If m_bContinuousCamera = True Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    Private Sub btnZoomOut_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnZoomOut.MouseDown
        btnZoomOut.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.Zoom_Out_Down)

        MouseDownOnButton(sender, e)
    End Sub

    Private Sub btnZoomOut_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoomOut.MouseEnter
        btnZoomOut.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.Zoom_Out_Over)
    End Sub

    Private Sub btnZoomOut_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoomOut.MouseLeave
        btnZoomOut.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.Zoom_Out)

        If m_bContinuousCamera = True Then
            MouseUpOnButton(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Sets every button's normal image and tooltip before loading servers, because LoadServerList
    ''' selects a server and so a camera, which changes button visibility and starts a preset fetch.
    ''' </summary>
    Private Sub PTZOperations_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Icon = My.Resources.OEMManagement.viewer

        'Initialize Icons.
        btnLeftUp.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.UpLeft)
        btnUp.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.TiltUp)
        btnUpRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.UpRight)
        btnLeft.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.PanLeft)
        btnStop.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.Home)
        btnRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.PanRight)
        btnLeftDown.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.DownLeft)
        btnDown.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.TiltDown)
        btnDownRight.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.DownRight)

        btnFocusFar.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.Focus_Far)
        btnFocusNear.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.Focus_Near)

        btnZoomIn.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.Zoom_In)
        btnZoomOut.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.Zoom_Out)

        btnOpen.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.Shutter_Open)
        btnClose.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.Shutter_Close)

        ' Aux slots start with the default image and hidden; cboCamera_SelectedIndexChanged shows
        ' up to three of them with the camera's own images.
        picAux1.Image = RES.ImageManagement.GetAuxImage(RES.ImageManagement.AuxImages.Aux_Default, RES.ImageManagement.ButtonState.Normal)
        picAux2.Image = RES.ImageManagement.GetAuxImage(RES.ImageManagement.AuxImages.Aux_Default, RES.ImageManagement.ButtonState.Normal)
        picAux3.Image = RES.ImageManagement.GetAuxImage(RES.ImageManagement.AuxImages.Aux_Default, RES.ImageManagement.ButtonState.Normal)

        picAux1.Visible = False
        picAux2.Visible = False
        picAux3.Visible = False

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

        ' Selecting the first server cascades: cboServer_SelectedIndexChanged fills the camera
        ' list and selects its first entry, and that handler starts the preset fetch.
        ' InitializeCamera then moves the selection to the requested camera.
        LoadServerList()
        If Not m_iInitialID <= 0 Then
            InitializeCamera()
        End If

        ' Started last, so its first tick finds the list box and m_aryCycleList in place. Each
        ' tick copies the worker thread's results into lstPresets.
        tmrPresetList.Start()
    End Sub

    ''' <summary>
    ''' One Click handler serves every movement, zoom, focus, shutter and Home button. Each button
    ''' is a PictureBox whose Tag text is the action name sent as the PTZAction argument, with the
    ''' slider value as speed.
    ''' </summary>
    Private Sub btnLeftUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLeft.Click, btnLeftUp.Click, btnUp.Click, btnUpRight.Click, btnZoomIn.Click, btnZoomOut.Click, btnFocusFar.Click, _
    btnFocusNear.Click, btnOpen.Click, btnClose.Click, btnDownRight.Click, btnDown.Click, btnLeftDown.Click, btnRight.Click, btnStop.Click

        ' A missing server item and a missing Server show the same error, since neither can carry
        ' a command.
        If m_lsi Is Nothing Then
            MessageBox.Show(My.Resources.PTZ_Error_No_Server, My.Resources.IPServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If m_lsi.Server Is Nothing Then
            MessageBox.Show(My.Resources.PTZ_Error_No_Server, My.Resources.IPServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' 0 is the value set when the selected server lists no PTZ cameras.
        If m_iCameraID = 0 Then
            MessageBox.Show(My.Resources.PTZ_Error_No_Camera, My.Resources.IPServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        'Now check if the camera is a continuous movement.
        For Each c As Camera In m_lsi.Server.Cameras
            ' Continuous cameras return here, except for Home, because MouseDownOnButton and
            ' MouseUpOnButton already sent their start and stop. A camera ID that is not in the
            ' server's list falls through and the command is still sent.
            If c.CameraID = m_iCameraID Then
                If c.IPCType.IsPTZContinuousMove AndAlso Not sender Is btnStop Then
                    Exit Sub
                End If
            End If
        Next

        ' Sent with format 0 and an empty second argument. For a non-continuous camera this is the
        ' only command a click sends.
        CommandChannelCommands.SendPTZCommand(m_lsi, m_iCameraID, tbarSpeed.Value, 0, "PTZAction", CStr(CType(sender, PictureBox).Tag), "")

    End Sub

    ''' <summary>
    ''' Clears the server combo and refills it with every server item whose Server is not Nothing,
    ''' wrapped in myComboBox so the combo shows its Name. Setting SelectedIndex to 0 at the end
    ''' fires cboServer_SelectedIndexChanged, which fills the camera list. With a Nothing list the
    ''' combo stays empty and m_lsi keeps its previous value.
    ''' </summary>
    Private Sub LoadServerList()
        Dim bFirst As Boolean = True
        cboServer.Items.Clear()
 
        If m_aryLsi Is Nothing Then
            Exit Sub
        End If

        Dim my As myComboBox
        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.Server IsNot Nothing Then
                ' Only the first usable server is taken as m_lsi here. The later SelectedIndex
                ' change selects that same item, because it was the first one added.
                If bFirst Then
                    m_lsi = lsi
                    bFirst = False
                    LoadCameraList()
                End If

                my = New myComboBox()
                my.strName = lsi.Name
                my.lsi = lsi


                cboServer.Items.Add(my)
            End If
        Next

        If cboServer.Items.Count > 0 Then
            cboServer.SelectedIndex = 0
        End If

    End Sub

    Private Sub LoadCameraList()

    End Sub

    ''' <summary>
    ''' Searches every server for the camera with InitialCameraID, selects that server in cboServer,
    ''' which refills cboCamera, then selects the camera and returns. Servers are matched to combo
    ''' entries by LocalID. If the camera exists but is not listed in cboCamera, because it is not
    ''' PTZ or its CameraGroup is -1, only the cycle buttons are set from that server's PTZCycles.
    ''' </summary>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1031")> _
    Private Sub InitializeCamera()
        For Each lsi As LocalServerItem In m_aryLsi
            If lsi.Server IsNot Nothing Then
                For Each c As Camera In lsi.Server.Cameras
                    If c.CameraID = m_iInitialID Then
                        For Each m As myComboBox In cboServer.Items
                            If m.lsi.LocalID = lsi.LocalID Then
                                ' Selecting the item fires cboServer_SelectedIndexChanged at once,
                                ' so cboCamera already holds that server's PTZ cameras when the
                                ' next loop reads it.
                                cboServer.SelectedItem = m
                                For Each cb As Camera In cboCamera.Items
                                    If cb.CameraID = c.CameraID Then
                                        ' This selection runs cboCamera_SelectedIndexChanged,
                                        ' which sets the controls, the cycle state and the preset
                                        ' fetch, so the method can return here.
                                        cboCamera.SelectedItem = cb
                                        Exit Sub
                                    End If
                                Next
                            End If
                        Next

                        ' A camera counts as cycling when any entry in the server's PTZCycles
                        ' carries its ID.
                        Dim bCycleOn As Boolean = False
                        For Each cycle As PTZCycleItem In lsi.PTZCycles
                            If cycle.CameraID = c.CameraID Then
                                bCycleOn = True
                            End If
                        Next
                        Call SetCyclingButtonsandText(bCycleOn, False)

                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Makes the picked server current and lists only its cameras that have IPCType.IsPTZ and a
    ''' CameraGroup other than -1.
    ''' </summary>
    Private Sub cboServer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboServer.SelectedIndexChanged
        If cboServer.SelectedIndex < 0 Then
            Exit Sub
        End If

        Dim m As myComboBox = DirectCast(cboServer.Items.Item(cboServer.SelectedIndex), myComboBox)

        ' The camera list is cleared before the Server check. A server item with no Server
        ' therefore leaves an empty camera list while m_lsi and m_iCameraID keep their old values.
        cboCamera.Items.Clear()

        If m.lsi.Server Is Nothing Then
            Exit Sub
        End If

        m_lsi = m.lsi

        For Each c As Camera In m.lsi.Server.Cameras
            If c.IPCType.IsPTZ And c.CameraGroup <> -1 Then
                cboCamera.Items.Add(c)
            End If
        Next

        ' Selecting index 0 runs cboCamera_SelectedIndexChanged, which sets m_iCameraID. With no
        ' cameras the ID is reset to 0, so the command paths return early.
        If cboCamera.Items.Count > 0 Then
            cboCamera.SelectedIndex = 0
            btnLiveWindow.Enabled = True
        Else
            m_iCameraID = 0
            btnLiveWindow.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Fits the panel to the chosen camera's IPCType: which buttons and aux slots show, the preset
    ''' button states and the cycle state. It then starts the preset fetch.
    ''' </summary>
    Private Sub cboCamera_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCamera.SelectedIndexChanged

        ' Add and Delete are disabled first so that an early exit leaves them off. They are
        ' re-enabled below from isPresetAdd and isPresetDelete.
        btnAddPreset.Enabled = False
        btnDeletePreset.Enabled = False

        If cboCamera.SelectedIndex < 0 Then
            Exit Sub
        End If

        Dim c As Camera = DirectCast(cboCamera.SelectedItem, Camera)

        If c Is Nothing Then
            Exit Sub
        End If

        m_iCameraID = c.CameraID

        If c.IPCType.isZoom Then
            btnZoomIn.Visible = True
            btnZoomOut.Visible = True
        Else
            btnZoomIn.Visible = False
            btnZoomOut.Visible = False
        End If

        If c.IPCType.isShutter Then
            btnOpen.Visible = True
            btnClose.Visible = True
        Else
            btnOpen.Visible = False
            btnClose.Visible = False
        End If

        If c.IPCType.isFocus Then
            btnFocusFar.Visible = True
            btnFocusNear.Visible = True
        Else
            btnFocusFar.Visible = False
            btnFocusNear.Visible = False
        End If

        If c.IPCType.isPTZHome Then
            btnStop.Visible = True
        Else
            btnStop.Visible = False
        End If

        picAux1.Visible = False
        picAux2.Visible = False
        picAux3.Visible = False

        ' Fills the aux slots from CameraAuxCol in order, and entries after the third are skipped.
        ' For example, with four entries the first three go to picAux1 to picAux3, and the fourth
        ' ends the loop because iIndex has reached 4. Each slot's Tag holds the aux value as an
        ' Integer, which the aux click and image handlers read back.
        If Not c.IPCType.CameraAuxCol Is Nothing Then
            Dim iIndex As Integer = 1

            Dim auxValue As String = String.Empty
            Dim auxTitle As String = String.Empty

            Dim picAux As PictureBox
            For Each i As Integer In c.IPCType.CameraAuxCol
                Dim auxCamera As VICameraAux.CameraAux = CType(i, VICameraAux.CameraAux)

                If iIndex > 3 Then
                    Exit For
                ElseIf iIndex = 1 Then
                    picAux = picAux1
                ElseIf iIndex = 2 Then
                    picAux = picAux2
                Else
                    picAux = picAux3
                End If
                iIndex += 1

                ' GetAuxParameters fills auxTitle and auxValue by reference; only auxValue is
                ' used, as tooltip text.
                VICameraAux.GetAuxParameters(auxCamera, auxTitle, auxValue)

                ' The tip is registered on the m_ttUp ToolTip component, which can hold tips for
                ' many controls.
                m_ttUp.SetToolTip(picAux, auxValue)

                picAux.Tag = CType(auxCamera, Integer)

                picAux.Image = RES.ImageManagement.GetAuxImage(CType(auxCamera, Integer), RES.ImageManagement.ButtonState.Normal)
                picAux.Visible = True

            Next
        End If

        ' Refresh is shown and enabled only for preset cameras; MultiThreadedGetPreset disables it
        ' again until the fetch ends.
        btnRefreshPresets.Visible = c.IPCType.isPreset
        btnRefreshPresets.Enabled = c.IPCType.isPreset
        btnAddPreset.Enabled = c.IPCType.isPresetAdd
        btnDeletePreset.Enabled = c.IPCType.isPresetDelete

        Dim bCycleOn As Boolean = False
        For Each cycle As PTZCycleItem In m_lsi.PTZCycles
            If cycle.CameraID = c.CameraID Then
                bCycleOn = True
            End If
        Next
        Call SetCyclingButtonsandText(bCycleOn, False)

        ' Not forced, so a camera that already holds a non-empty preset collection is not asked
        ' again.
        MultiThreadedGetPreset(c, False)

    End Sub

    ''' <summary>
    ''' Passes the camera, the current slider speed and the force flag to getPreset through fields,
    ''' then runs getPreset on a new thread so the server call does not block the form. The refresh
    ''' button stays disabled until getPreset posts back. getPreset reads m_lsi and m_iCameraID when
    ''' it runs, not when the thread is started.
    ''' </summary>
    Private Sub MultiThreadedGetPreset(ByRef c As Camera, ByVal bForceToRefresh As Boolean)
        m_cPreset = c
        m_iSpeed = tbarSpeed.Value
        m_bNeedRefreshPresets = bForceToRefresh
        btnRefreshPresets.Enabled = False
        Dim thdPreset As New System.Threading.Thread(AddressOf getPreset)
        thdPreset.Start()
    End Sub
    ''' <summary>
    ''' Runs on the worker thread. It asks the server for presets when forced or when the camera has
    ''' none cached, and keeps the reply only if it is an ArrayList. The result is copied into
    ''' m_aryCycleList under its lock. Form controls are touched only through BeginInvoke, and
    ''' lstPresets is refilled later by the timer.
    ''' </summary>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1031")> _
    Private Sub getPreset()
        Try
            If m_cPreset.IPCType.isPreset Then
                If m_bNeedRefreshPresets = True OrElse m_cPreset.CameraServerPresetCollection Is Nothing OrElse m_cPreset.CameraServerPresetCollection.Count = 0 Then
                    ' Requests GetPresets with argument "1". A reply of any other type leaves the
                    ' cached collection as it was.
                    Dim o As Object = CommandChannelCommands.GetPTZCommand(m_lsi, m_iCameraID, m_iSpeed, 0, "GetPresets", "1", "")

                    If o.GetType Is GetType(ArrayList) Then
                        m_cPreset.CameraServerPresetCollection = DirectCast(o, ArrayList)
                    End If
                End If
            End If


            ' The list is cleared even when the camera has no collection, so the timer then shows
            ' an empty list and disables the cycle buttons.
            SyncLock m_aryCycleList
                m_aryCycleList.Clear()
                If Not m_cPreset.CameraServerPresetCollection Is Nothing Then
                    Dim presetItm As IPCPreset
                    For Each presetItm In m_cPreset.CameraServerPresetCollection
                        m_aryCycleList.Add(presetItm)
                    Next
                End If
            End SyncLock
        Catch ex As Exception

        Finally
            ' The Finally block resets the force flag and posts the refresh button's state back,
            ' enabled only when the camera supports presets. The IsHandleCreated check keeps
            ' BeginInvoke from being called before the form has a window handle.
            m_bNeedRefreshPresets = False
            If Me.IsHandleCreated Then
                Me.BeginInvoke(New Action(Of Boolean)(AddressOf EnableRefreshPresets), m_cPreset.IPCType.isPreset)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread through getPreset's BeginInvoke.
    ''' </summary>
    Private Sub EnableRefreshPresets(ByVal bEnable As Boolean)
        btnRefreshPresets.Enabled = bEnable
    End Sub
    ''' <summary>
    ''' Builds a pipe-separated list of preset IDs and sends PTZCycle with format 1, the slider
    ''' speed and the cycle time in milliseconds. With two or more presets selected in lstPresets,
    ''' only those are cycled, in list order; otherwise every preset of the camera is used. For
    ''' example, presets 2, 5 and 11 with 10 seconds give "2|5|11" and "10000".
    ''' </summary>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1031")> _
    Private Sub btnStartCycle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartCycle.Click
        Dim iCameraID As Integer = m_iCameraID

        Dim iSpeed As Integer = tbarSpeed.Value
        Dim iFormat As Integer = 0

        iFormat = 1

        Dim strCmdEnum As String = "PTZCycle"

        Dim strArgument1 As String = ""
        Dim strArgument2 As String = CStr(m_iCycleSeconds * 1000)
        Try
            ' With no camera selected, strArgument1 stays empty and nothing is sent.
            If m_iCameraID > 0 Then
                If lstPresets.SelectedItems.Count >= 2 Then
                    Dim i As Integer = 0
                    Dim preset As IPCPreset
                    For Each oPreset In lstPresets.SelectedItems
                        preset = CType(oPreset, IPCPreset)
                        i += 1
                        ' The last ID gets no trailing pipe, so three IDs give two separators.
                        If i = lstPresets.SelectedItems.Count Then
                            strArgument1 &= preset.PresetID.ToString()
                        Else
                            strArgument1 &= preset.PresetID.ToString & "|"
                        End If
                    Next
                Else
                    Dim i As Integer = 0
                    Dim preset As IPCPreset
                    ' The lock keeps getPreset from clearing the list while it is read here.
                    SyncLock m_aryCycleList
                    For Each preset In m_aryCycleList
                        i += 1
                        If i = m_aryCycleList.Count Then
                            strArgument1 &= preset.PresetID.ToString()
                        Else
                            strArgument1 &= preset.PresetID.ToString & "|"
                        End If
                    Next
                    End SyncLock

                End If
            End If

            ' A string shorter than two characters is not sent: that means no presets, or a single
            ' preset with a one-digit ID such as "4". The buttons switch to running before the
            ' command. PTZCycles is then reread so that later camera switches see the new state.
            If strArgument1.Length > 1 Then
                Call SetCyclingButtonsandText(True, False)
                CommandChannelCommands.SendPTZCommand(m_lsi, iCameraID, iSpeed, iFormat, strCmdEnum, strArgument1, strArgument2)
                m_lsi.PTZCycles = CommandChannelCommands.GetPtzCycling(m_lsi)
            End If
        Catch ex As Exception When VI.HandleError
        End Try

    End Sub

    ''' <summary>
    ''' Every selection change recalls the selected preset at once, sending its ID and name. In a
    ''' multi-selection list box, SelectedIndex and SelectedItem give the lowest selected entry, so
    ''' building a cycle selection also moves the camera.
    ''' </summary>
    Private Sub lstPresets_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstPresets.SelectedIndexChanged
        If lstPresets.SelectedIndex >= 0 AndAlso m_iCameraID > 0 Then
            Dim preset As IPCPreset = DirectCast(lstPresets.SelectedItem, IPCPreset)

            CommandChannelCommands.SendPTZCommand(m_lsi, m_iCameraID, tbarSpeed.Value, 0, "RecallPreset", preset.PresetID.ToString, preset.PresetName)
        End If
    End Sub
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1031")> _
   Private Sub btnStopCycle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStopCycle.Click
        Dim iCameraID As Integer = m_iCameraID
        Dim iSpeed As Integer = 0
        Dim iFormat As Integer = 0
        iFormat = 1
        Dim strCmdEnum As String = "StopPTZCycle"
        Dim strArgument1 As String = ""
        Dim strArgument2 As String = ""

        Try
            Call SetCyclingButtonsandText(False, False)

            CommandChannelCommands.SendPTZCommand(m_lsi, iCameraID, iSpeed, iFormat, strCmdEnum, strArgument1, strArgument2)
            m_lsi.PTZCycles = CommandChannelCommands.GetPtzCycling(m_lsi)
        Catch ex As Exception When VI.HandleError
        End Try

    End Sub

    ''' <summary>
    ''' Moves lstPresets and btnRefreshPresets onto whichever of the first two tab pages is
    ''' selected, so one list serves both pages. Any other page puts them back on page 0.
    ''' </summary>
    Private Sub tabAuto_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabAuto.SelectedIndexChanged
        If tabAuto.SelectedIndex = 0 Or tabAuto.SelectedIndex = 1 Then
            lstPresets.Parent = tabAuto.TabPages(tabAuto.SelectedIndex)
            btnRefreshPresets.Parent = tabAuto.TabPages(tabAuto.SelectedIndex)
        Else
            lstPresets.Parent = tabAuto.TabPages(0)
            btnRefreshPresets.Parent = tabAuto.TabPages(0)
        End If
    End Sub

    ''' <summary>
    ''' Home only swaps images on press and does not call MouseDownOnButton. Its command comes from
    ''' the Click handler for every camera type.
    ''' </summary>
    Private Sub btnStop_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnStop.MouseDown
        btnStop.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.Home_Down)
    End Sub

    Private Sub btnStop_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.MouseEnter
        btnStop.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.Home_Over)
    End Sub

    Private Sub btnStop_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.MouseLeave
        btnStop.Image = RES.ImageManagement.GetImage(RES.ImageManagement.ButtonImageIndex.Home)
    End Sub

    ''' <summary>
    ''' Adds a preset in one of two ways. Cameras with preallocated presets store into the selected
    ''' slot after a Yes answer. Other cameras take a name from the PTZAddPreset dialog. Any
    ''' exception, including one from the server call, is shown in a message box.
    ''' </summary>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1031")> _
      Private Sub btnAddPreset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddPreset.Click
        Try
            If cboCamera.SelectedIndex < 0 Then
                Exit Sub
            End If

            Dim c As Camera = DirectCast(cboCamera.SelectedItem, Camera)
            If c Is Nothing Then
                Exit Sub
            End If
            ' Cameras with preallocated presets overwrite an existing slot, so a listed preset
            ' with an ID above zero must be selected. A missing selection gets the reminder below.
            If c.IPCType.IsPreAllocatedPreset Then
                Dim preset As IPCPreset = CType(lstPresets.SelectedItem, IPCPreset)
                If preset IsNot Nothing AndAlso preset.PresetID > 0 Then
                    If System.Windows.Forms.MessageBox.Show(My.Resources.PTZ_PresetAddWarning & " " & preset.PresetName & "?", My.Resources.PTZ_PresetOperationTitle, MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                        AddPreset(c, preset)
                    End If
                Else
                    System.Windows.Forms.MessageBox.Show(My.Resources.PTZ_PresetSelectReminder, My.Resources.PTZ_PresetOperationTitle, MessageBoxButtons.OK)
                End If
            Else
                Dim sPresetName As String
                Using fAddPreset As New PTZAddPreset()
                If fAddPreset.ShowDialog() = Windows.Forms.DialogResult.OK Then

                    sPresetName = fAddPreset.txtLabel.Text
                    If Len(sPresetName) > 0 Then
                        ' A dialog-named preset is sent with ID -1, while a preallocated slot
                        ' sends its own positive ID. An empty name from the dialog adds nothing.
                        Dim preset As New IPCPreset
                        preset.PresetName = sPresetName
                        preset.PresetID = -1
                        AddPreset(c, preset)

                    End If
                End If
                End Using
            End If

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, My.Resources.PTZ_PresetOperationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Sends SetPreset with the preset's ID and name, and replaces the camera's collection when the
    ''' reply is an ArrayList. It then mirrors that collection into m_aryCycleList so the next timer
    ''' tick refreshes lstPresets. Cameras without isPreset are skipped. A Nothing reply throws at
    ''' GetType, and btnAddPreset_Click shows that exception.
    ''' </summary>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1031")> _
    Private Sub AddPreset(ByRef c As Camera, ByRef preset As IPCPreset)
        If c.IPCType.isPreset = False Then
            Exit Sub
        End If

        Dim o As Object = CommandChannelCommands.GetPTZCommand(m_lsi, m_iCameraID, tbarSpeed.Value, 0, "SetPreset", preset.PresetID.ToString(), preset.PresetName)

        If o.GetType Is GetType(ArrayList) Then
            c.CameraServerPresetCollection = DirectCast(o, ArrayList)
        End If

        SyncLock m_aryCycleList
        If Not c.CameraServerPresetCollection Is Nothing Then
            m_aryCycleList.Clear()
            Dim presetItm As IPCPreset
            For Each presetItm In c.CameraServerPresetCollection
                m_aryCycleList.Add(presetItm)
            Next
        End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Deletes only a listed preset with an ID above 0, and only after a Yes answer; otherwise the
    ''' select reminder is shown. Exceptions from DeletePreset appear in a message box.
    ''' </summary>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1031")> _
       Private Sub btnDeletePreset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeletePreset.Click

        Try
            If cboCamera.SelectedIndex < 0 Then
                Exit Sub
            End If

            Dim c As Camera = DirectCast(cboCamera.SelectedItem, Camera)
            If c Is Nothing Then
                Exit Sub
            End If

            Dim preset As IPCPreset = CType(lstPresets.SelectedItem, IPCPreset)
            If preset IsNot Nothing AndAlso preset.PresetID > 0 Then
                If System.Windows.Forms.MessageBox.Show(My.Resources.PTZ_PresetDeleteWarning & preset.PresetName & "?", My.Resources.IPServer, MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                    DeletePreset(c, preset)
                End If
            Else
                System.Windows.Forms.MessageBox.Show(My.Resources.PTZ_PresetSelectReminder, My.Resources.IPServer, MessageBoxButtons.OK)
            End If
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, My.Resources.IPServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the selection to the given server and camera after the form is built. The server is
    ''' matched by Name, not LocalID. The parameter named m_lsi hides the field of that name, so the
    ''' field changes only through the server combo's handler. Selecting the server refills
    ''' cboCamera before it is searched. If no name matches, the selection is unchanged.
    ''' </summary>
    Public Sub SetInitialState(ByRef m_lsi As LocalServerItem, ByVal iCameraID As Integer)
        If Not m_lsi Is Nothing Then
            For Each item As myComboBox In cboServer.Items
                If item.strName = m_lsi.Name Then
                    cboServer.SelectedItem = item
                    For Each cb As Camera In cboCamera.Items
                        If cb.CameraID = iCameraID Then
                            cboCamera.SelectedItem = cb
                        End If
                    Next
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Does nothing unless the camera supports presets and has a non-empty cached collection.
    ''' Otherwise it sends DeletePreset, keeps an ArrayList reply as the new collection, and mirrors
    ''' it into m_aryCycleList for the timer.
    ''' </summary>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1031")> _
        Private Sub DeletePreset(ByRef c As Camera, ByRef preset As IPCPreset)

        If c.IPCType.isPreset = False Then
            Exit Sub
        End If

        If Not c.CameraServerPresetCollection Is Nothing Then
            If c.CameraServerPresetCollection.Count = 0 Then
                Exit Sub
            End If

            If c.IPCType.isPreset Then

                Dim o As Object = CommandChannelCommands.GetPTZCommand(m_lsi, m_iCameraID, tbarSpeed.Value, 0, "DeletePreset", preset.PresetID.ToString(), preset.PresetName)

                If o.GetType Is GetType(ArrayList) Then
                    c.CameraServerPresetCollection = DirectCast(o, ArrayList)
                End If
            End If

            SyncLock m_aryCycleList
            If Not c.CameraServerPresetCollection Is Nothing Then
                m_aryCycleList.Clear()
                Dim presetItm As IPCPreset
                For Each presetItm In c.CameraServerPresetCollection
                    m_aryCycleList.Add(presetItm)
                Next
            End If
            End SyncLock
        End If

    End Sub


    ''' <summary>
    ''' Runs on the UI thread and fills lstPresets, which the worker thread never touches directly.
    ''' It rebuilds the list when the counts differ, or when any listed item is not found in
    ''' m_aryCycleList by IndexOf, so matching follows IPCPreset's Equals. For example, a list
    ''' showing 3 presets against a cycle list of 4 is rebuilt.
    ''' </summary>
    Private Sub tmrPresetList_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrPresetList.Tick
        Try
            ' Holding the lock through both the comparison and the refill keeps getPreset from
            ' changing the list partway through the copy.
            SyncLock m_aryCycleList

            Dim bRepopulate As Boolean = False
            If lstPresets.Items.Count = m_aryCycleList.Count Then
                For Each p As IPCPreset In lstPresets.Items
                    If m_aryCycleList.IndexOf(p) < 0 Then
                        bRepopulate = True
                    End If
                Next
            Else
                bRepopulate = True
            End If

            If bRepopulate Then
                lstPresets.Items.Clear()
                For Each p As IPCPreset In m_aryCycleList
                    lstPresets.Items.Add(p)
                Next
            End If
            End SyncLock

            ' Called with bAddedPreset True, so it only disables both cycle buttons while no
            ' presets exist and otherwise leaves them as they are.
            Call SetCyclingButtonsandText(False, True)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Opens a separate live view on the current server and camera; nothing happens when no server
    ''' is selected.
    ''' </summary>
    Private Sub btnLiveWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLiveWindow.Click
        If m_lsi Is Nothing Then
            Exit Sub
        End If

        If m_lsi.Server Is Nothing Then
            Exit Sub
        End If

        ' The live window is modeless and gets the same server list, opened on the current server
        ' and camera with its selectors hidden. It is the program's window, so it is found by name.
        Dim live As Object = Activator.CreateInstance(Type.GetType("Elvivex.UI.LiveWindowEx, MonitorStation", True), New Object() {m_aryLsi})
        ' These members are bound at run time through the Object variable, so a missing member
        ' fails only when the button is clicked.
        live.UniqueServerID = m_lsi.Server.UniqueServerID
        live.CameraID = m_iCameraID

        live.ShowSelectors = False
        live.Show()

    End Sub

    ''' <summary>
    ''' Forces a new GetPresets request even when presets are already cached.
    ''' </summary>
    Private Sub btnRefreshPresets_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefreshPresets.Click
        If cboCamera.SelectedIndex < 0 Then
            Exit Sub
        End If

        Dim c As Camera = DirectCast(cboCamera.SelectedItem, Camera)

        If c Is Nothing Then
            Exit Sub
        End If

        If c.IPCType.isPreset Then
            MultiThreadedGetPreset(c, True)
        End If
    End Sub

    ''' <summary>
    ''' Press half of a continuous move. After the same server and camera checks as the Click
    ''' handler, it returns for cameras without IsPTZContinuousMove. Otherwise it sets
    ''' m_bContinuousCamera and sends the button's Tag as a PTZAction. A camera ID not found in the
    ''' server's list is treated as continuous.
    ''' </summary>
    Private Sub MouseDownOnButton(ByVal sender As Object, ByVal e As System.EventArgs)
        If m_lsi Is Nothing Then
            Exit Sub
        End If

        If m_lsi.Server Is Nothing Then
            Exit Sub
        End If

        If m_iCameraID = 0 Then
            Exit Sub
        End If

        'Now check if the camera is a continuous movement.
        For Each c As Camera In m_lsi.Server.Cameras
            If c.CameraID = m_iCameraID Then
                If c.IPCType.IsPTZContinuousMove = False Then
                    Exit Sub
                End If
            End If
        Next

        m_bContinuousCamera = True
        CommandChannelCommands.SendPTZCommand(m_lsi, m_iCameraID, tbarSpeed.Value, 0, "PTZAction", CStr(CType(sender, PictureBox).Tag), "")

    End Sub

    ''' <summary>
    ''' Release half of a continuous move: it sends the button's Tag text followed by "Stop". It
    ''' runs on MouseUp and from the MouseLeave handlers. Clearing m_bContinuousCamera keeps a later
    ''' leave from sending a second stop. Non-continuous cameras return without sending anything.
    ''' </summary>
    Private Sub MouseUpOnButton(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLeftDown.MouseUp, btnDownRight.MouseUp, btnDown.MouseUp, btnLeftUp.MouseUp, btnUp.MouseUp, btnUpRight.MouseUp, btnLeft.MouseUp, btnRight.MouseUp, btnStop.MouseUp, btnZoomOut.MouseUp, btnZoomIn.MouseUp, btnOpen.MouseUp, btnFocusNear.MouseUp, btnFocusFar.MouseUp, btnClose.MouseUp
        If m_lsi Is Nothing Then
            Exit Sub
        End If

        If m_lsi.Server Is Nothing Then
            Exit Sub
        End If

        If m_iCameraID = 0 Then
            Exit Sub
        End If

        'Now check if the camera is a continuous movement.
        For Each c As Camera In m_lsi.Server.Cameras
            If c.CameraID = m_iCameraID Then
                ' Home starts no held move, so its release owes no stop.
                If c.IPCType.IsPTZContinuousMove = False OrElse sender Is btnStop Then
                    Exit Sub
                End If
            End If
        Next

        m_bContinuousCamera = False
        CommandChannelCommands.SendPTZCommand(m_lsi, m_iCameraID, tbarSpeed.Value, 0, "PTZAction", CStr(CType(sender, PictureBox).Tag) & "Stop", "")

    End Sub

    Private Sub MouseUpOnButton(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnLeftDown.MouseUp, btnDownRight.MouseUp, btnDown.MouseUp, btnLeftUp.MouseUp, btnUp.MouseUp, btnUpRight.MouseUp, btnLeft.MouseUp, btnRight.MouseUp, btnStop.MouseUp, btnZoomOut.MouseUp, btnZoomIn.MouseUp, btnOpen.MouseUp, btnFocusNear.MouseUp, btnFocusFar.MouseUp, btnClose.MouseUp

    End Sub

    ''' <summary>
    ''' Sends the aux value that cboCamera_SelectedIndexChanged stored in the slot's Tag, for the
    ''' current camera and server.
    ''' </summary>
    Private Sub picAux1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picAux1.Click, picAux2.Click, picAux3.Click
        CommandChannelCommands.DoSpecialAuxFunction(m_iCameraID, CType(DirectCast(sender, PictureBox).Tag.ToString(), Integer), Me.m_lsi)
    End Sub

    ''' <summary>
    ''' The press, hover and leave images are picked from the same Tag value, so each aux slot keeps
    ''' its own image set.
    ''' </summary>
    Private Sub picAux1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picAux1.MouseDown, picAux2.MouseDown, picAux3.MouseDown
        DirectCast(sender, PictureBox).Image = RES.ImageManagement.GetAuxImage(CType(DirectCast(sender, PictureBox).Tag, Integer), RES.ImageManagement.ButtonState.Down)
    End Sub

    Private Sub picAux1_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picAux1.MouseEnter, picAux2.MouseEnter, picAux3.MouseEnter
        DirectCast(sender, PictureBox).Image = RES.ImageManagement.GetAuxImage(CType(DirectCast(sender, PictureBox).Tag, Integer), RES.ImageManagement.ButtonState.Over)
    End Sub

    Private Sub picAux1_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picAux1.MouseLeave, picAux2.MouseLeave, picAux3.MouseLeave
        DirectCast(sender, PictureBox).Image = RES.ImageManagement.GetAuxImage(CType(DirectCast(sender, PictureBox).Tag, Integer), RES.ImageManagement.ButtonState.Normal)
    End Sub


    ''' <summary>
    ''' Slider speed copied by MultiThreadedGetPreset for getPreset, which runs off the UI thread.
    ''' </summary>
    Private m_iSpeed As Integer
    ''' <summary>
    ''' Makes getPreset ask the server even when presets are cached; getPreset resets it in its
    ''' Finally block.
    ''' </summary>
    Private m_bNeedRefreshPresets As Boolean
    ''' <summary>
    ''' Sets the cycle Start and Stop buttons and the cycle tab title. With bAddedPreset True it
    ''' only disables both buttons when m_aryCycleList is empty, and otherwise returns with nothing
    ''' changed. With False, servers accepted by VI.CheckMinVersion get Start or Stop enabled
    ''' according to bCycleOn; for other servers both buttons stay enabled and no running state is
    ''' shown.
    ''' </summary>
    Private Sub SetCyclingButtonsandText(ByVal bCycleOn As Boolean, Optional ByVal bAddedPreset As Boolean = False)
        If bAddedPreset And m_aryCycleList.Count < 1 Then
            btnStartCycle.Enabled = False
            btnStopCycle.Enabled = False
            tabCyclePresets.Text = "Cycle Presets"
            Exit Sub
        ElseIf bAddedPreset Then
            Exit Sub
        End If
        If VI.CheckMinVersion(m_lsi.Version, 5, 5, 20, 0) Then
            If bCycleOn Then
                btnStartCycle.Enabled = False
                btnStopCycle.Enabled = True
                tabCyclePresets.Text = "Cycle Presets - Currently Running"
            Else
                btnStartCycle.Enabled = True
                btnStopCycle.Enabled = False
                tabCyclePresets.Text = "Cycle Presets"
            End If
        Else
            tabCyclePresets.Text = "Cycle Presets"
            btnStartCycle.Enabled = True
            btnStopCycle.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' ToolTip components; the Load handler assigns the button tips through them.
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
    ''' Camera handed to getPreset; it is set on the UI thread before each worker thread starts.
    ''' </summary>
    Private m_cPreset As Camera

    ''' <summary>
    ''' Combo box entry that pairs a server item with its display name; ToString supplies the text
    ''' cboServer shows.
    ''' </summary>
    Private Class myComboBox
        Public strName As String
        Public lsi As LocalServerItem
        Public bAll As Boolean = False
        Public Overrides Function ToString() As String
            Return strName
        End Function
    End Class


End Class
