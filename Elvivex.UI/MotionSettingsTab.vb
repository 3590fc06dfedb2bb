' Lets the user edit a camera's motion-detection settings: the trigger-area and sensitivity
' sliders, whether detection runs on the server or on the camera, and a set of rectangular motion
' zones drawn over a live preview. LoadCamera stores the camera and server, and InitializeDialog
' syncs the sliders and then InitializeDisplay builds a one-camera layout on lblMotion whose mouse
' events come back to lblMotion_MouseDown and lblMotion_MouseUp. Zone edits go straight into the
' shared camera's MotionZones, and UpdateCameraLayout redraws them on the shared layout item. A UI
' timer polls the streaming motion level, rebuilds the two zone lists when they no longer match
' the camera, and turns the m_bSave flag into an enabled Apply button. GetCameraChanges copies the
' slider and radio choices back onto a camera.
Imports Elvivex.LIB

Public Class MotionSettingsTab : Inherits Form : Implements TabSetupInterface

    Private m_btnApply As Button
    ''' <summary>
    ''' Shared, not per instance, because the shared helpers UpdateCameraLayout, GetZoneName and
    ''' UnselectZones read it, so loading a camera into any instance of this tab replaces it for all
    ''' of them.
    ''' </summary>
    Shared m_cCamera As Camera
    Dim m_lsi As LocalServerItem
    ''' <summary>
    ''' The preview's layout item, set by InitializeDisplay and shared for the same reason as
    ''' m_cCamera; LoadCamera, chkPause and btnFullSize use it without a null check, so they rely on
    ''' InitializeDisplay having set it.
    ''' </summary>
    Shared m_cli As CameraLayoutItem
    ''' <summary>
    ''' Set by zone adds, deletes and clears; tmrUI_Tick turns it into an enabled Apply button and a
    ''' changed tab on its next tick, then resets it.
    ''' </summary>
    Dim m_bSave As Boolean = False
    Dim m_CurrentVIUniversalLayout As VIUniversalLayout = Nothing
    Dim m_IsMouseDown As Boolean
    Dim m_bMoveZone As Boolean
    ''' <summary>
    ''' Read and reset by tmrUI_Tick to reselect the list entry of the first zone marked Selected.
    ''' </summary>
    Dim m_bUpdateSelect As Boolean
    ''' <summary>
    ''' Mouse-down (X1, Y1) and mouse-up (X2, Y2) points in preview pixels; CheckOutIndex hit-tests
    ''' against the mouse-down point only.
    ''' </summary>
    Dim m_X1 As Integer
    Dim m_X2 As Integer
    Dim m_Y1 As Integer
    Dim m_Y2 As Integer
    Dim m_bChanged As Boolean = False
    ''' <summary>
    ''' Upper bound on zone count, checked only when camera-side detection is on; LoadCamera sets it
    ''' from the camera type.
    ''' </summary>
    Dim m_MaxMotionWindows As Integer
    Dim m_bLoaded As Boolean = False

    ''' <summary>
    ''' Marker position for the trigger level is LEFT_OFFSET + MULT_OFFSET * value, so value 10 puts
    ''' picLevel at 12 + CInt(92.33) = 104 pixels.
    ''' </summary>
    Const LEFT_OFFSET As Integer = 12
    Const MULT_OFFSET As Double = 9.233

    Const TAB_HELP As String = "Motion Settings Tab"

    Public Property Camera() As Camera
        Get
            Return m_cCamera
        End Get
        Set(ByVal Value As Camera)
            m_cCamera = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts either a zone move or a new zone. Nothing happens when the zone list is disabled or
    ''' when camera-side detection is set to the camera's own settings or to the whole image, since
    ''' zones aren't used there.
    ''' </summary>
    Sub lblMotion_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblMotion.MouseDown
        Dim iIndex As Integer
        If Not lstMotionSettings.Enabled Then
            Exit Sub
        End If
        If rdoCameraSide.Checked And rdoUseCameraSettings.Checked Then
            Exit Sub
        End If

        If rdoCameraSide.Checked And rdoCsEntireImage.Checked Then
            Exit Sub
        End If


        m_IsMouseDown = True
        m_X1 = e.X
        m_Y1 = e.Y
        ' A press inside an existing zone selects its list entry and marks a move; a press outside
        ' starts drawing a new zone. The relative index is used because the list shows only
        ' non-CameraMD zones.
        iIndex = CheckOutIndex(False)
        If iIndex >= 0 Then
            lstMotionSettings.SelectedIndex = iIndex
            m_bMoveZone = True
        Else
            m_bMoveZone = False
        End If
    End Sub

    ''' <summary>
    ''' Zones stashed by ChangeMotionSettingsControls when a camera-side mode hides them, so they
    ''' can be put back when zones are shown again.
    ''' </summary>
    Private m_aryTemp As ArrayList
    Sub lblMotion_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblMotion.MouseUp
        Dim iIndex As Integer
        Dim mzz As MotionZone
        m_IsMouseDown = False
        If e.Button = MouseButtons.Left Then
            m_X2 = e.X
            m_Y2 = e.Y
            ' Moving: the zone under the mouse-down point is shifted by the drag distance scaled
            ' to the 0..100000 range of the preview, e.g. a 40-pixel drag right on a
            ' 400-pixel-wide preview adds 10000 to X1.
            If m_bMoveZone Then
                m_bMoveZone = False
                iIndex = CheckOutIndex(False)
                If iIndex < 0 Then Exit Sub
                ' CheckOutIndex(True) gives the position in the full MotionZones collection, which
                ' can differ from the list position when CameraMD zones are present.
                mzz = CType(m_cCamera.MotionZones(CheckOutIndex(True)), MotionZone)
                mzz.X1 = CInt((m_X2 - m_X1) / lblMotion.Width * 100000) + mzz.X1
                ' A move that would push the corner below zero puts it at 1 instead.
                If mzz.X1 < 0 Then
                    mzz.X1 = 1
                End If
                mzz.Y1 = CInt((m_Y2 - m_Y1) / lblMotion.Height * 100000) + mzz.Y1
                If mzz.Y1 < 0 Then
                    mzz.Y1 = 1
                End If

                m_bChanged = True
                If Not m_btnApply Is Nothing Then
                    m_btnApply.Enabled = True
                End If
            Else
                ' Drawing: the drag must exceed 10 pixels in both directions, so plain clicks and
                ' thin slivers add no zone.
                If (Math.Abs(m_X1 - m_X2) > 10) AndAlso (Math.Abs(m_Y1 - m_Y2) > 10) Then
                    ' Both corners must lie strictly inside the displayed image, as CheckRange
                    ' excludes 0 and the full width or height.
                    If CheckRange(m_X1, 0, m_cli.Window.DisplayWidth) AndAlso CheckRange(m_X2, 0, m_cli.Window.DisplayWidth) Then
                        If CheckRange(m_Y1, 0, m_cli.Window.DisplayHeight) AndAlso CheckRange(m_Y2, 0, m_cli.Window.DisplayHeight) Then
                            Dim r As New Rectangle(IIf(m_X1 >= m_X2, m_X2, m_X1), IIf(m_Y1 >= m_Y2, m_Y2, m_Y1), Math.Abs(m_X1 - m_X2), Math.Abs(m_Y1 - m_Y2))
                            mzz = New MotionZone(m_cli.CameraID)
                            ' Corners are ordered so X1 <= X2 and Y1 <= Y2 whatever direction the
                            ' drag went, and scaled to 0..100000; e.g. dragging from x=300 to
                            ' x=100 on a 400-pixel display gives X1 = 25000 and X2 = 75000.
                            If m_X1 < m_X2 Then
                                mzz.X1 = CInt(100000 * m_X1 / m_cli.Window.DisplayWidth)
                                mzz.X2 = CInt(100000 * m_X2 / m_cli.Window.DisplayWidth)
                            Else
                                mzz.X1 = CInt(100000 * m_X2 / m_cli.Window.DisplayWidth)
                                mzz.X2 = CInt(100000 * m_X1 / m_cli.Window.DisplayWidth)
                            End If
                            If m_Y1 < m_Y2 Then
                                mzz.Y1 = CInt(100000 * m_Y1 / m_cli.Window.DisplayHeight)
                                mzz.Y2 = CInt(100000 * m_Y2 / m_cli.Window.DisplayHeight)
                            Else
                                mzz.Y1 = CInt(100000 * m_Y2 / m_cli.Window.DisplayHeight)
                                mzz.Y2 = CInt(100000 * m_Y1 / m_cli.Window.DisplayHeight)
                            End If
                            mzz.Width = Math.Abs(mzz.X1 - mzz.X2)
                            mzz.Height = Math.Abs(mzz.Y1 - mzz.Y2)
                            mzz.Triggered = 10
                            mzz.PercentValue = 10
                            mzz.ZoneType = VITypes.MotionZoneType.Polygon
                            mzz.Name = GetZoneName()
                            ' With camera-side detection the new zone is dropped once the camera
                            ' type's maximum is reached; server-side detection has no limit here.
                            If rdoCameraSide.Checked Then
                                If m_cCamera.MotionZones.Count >= m_MaxMotionWindows Then
                                    Exit Sub
                                End If
                            End If

                            ' The list boxes are not touched here; tmrUI_Tick sees the extra zone
                            ' through NeedUpdateList and rebuilds them.
                            m_cCamera.MotionZones.Add(mzz)
                            UpdateCameraLayout()
                            m_bChanged = True
                            m_bSave = True
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Shared Sub UnselectZones()
        Dim mzz As MotionZone
        If Not m_cCamera Is Nothing Then
            For Each mzz In m_cCamera.MotionZones
                mzz.Selected = False
            Next
        End If
    End Sub

    ''' <summary>
    ''' Builds the live preview: a 1x1 layout holding one server item with one camera item, attached
    ''' to lblMotion, and registered with the local streaming manager in place of any previous
    ''' layout.
    ''' </summary>
    Private Sub InitializeDisplay()
        Dim mzz As MotionZone
        If m_cCamera Is Nothing Then
            Exit Sub
        End If
        ' Without the service version the preview, pause box and UI timer are turned off, so none
        ' of the timer-driven list updates run.
        If Not Board.ServiceVersion Then
            lblMotion.Visible = False
            Me.chkPause.Visible = False
            Me.tmrUI.Enabled = False
            Exit Sub
        End If
        ' Turns off WinForms cross-thread access checks for all controls in the process, not only
        ' this form.
        Control.CheckForIllegalCrossThreadCalls = False
        Dim vl As VIUniversalLayout = Nothing
        If m_lsi Is Nothing Or m_cCamera.CameraID = 0 Then
            Exit Sub
        End If

        lblMotion.Controls.Clear()
        vl = New VIUniversalLayout(VITypes.LAYOUT_GRID.GRID_1X1, False)
        Dim sli As New ServerLayoutItem(m_lsi)
        Dim cli As New CameraLayoutItem(m_cCamera.CameraID, 1, False, True, m_cCamera.IPCType.IsPTZ, False)
        ' The camera item's special mouse events are routed to the same handlers as lblMotion's
        ' own, so drawing works on the video surface too.
        AddHandler cli.HandleSpecialMouseDown, AddressOf Me.lblMotion_MouseDown
        AddHandler cli.HandleSpecialMouseUp, AddressOf Me.lblMotion_MouseUp
        cli.ShowMotionZones = True
        Me.pnlBorder.Visible = Me.rdoServerSide.Checked
        Me.pbarProgress.Visible = Me.rdoServerSide.Checked
        Me.lblIndicator.Visible = Me.rdoServerSide.Checked
        Me.picLevel.Visible = Me.rdoServerSide.Checked

        m_cli = cli
        m_cli.TriggerSaveImage = True
        ' The item gets a new list holding the camera's zones, not the camera's collection itself;
        ' later edits reach the item through UpdateCameraLayout.
        Dim aryMotionZones As New List(Of MotionZone)
        If Not m_cCamera.MotionZones Is Nothing Then
            For Each mzz In m_cCamera.MotionZones
                aryMotionZones.Add(mzz)
            Next
            cli.MotionZones = aryMotionZones
        End If

        sli.AddCameraLayout(cli)
        vl.AddServerLayout(sli)
        vl.AddContainerControl(lblMotion, "", DispLayout.BlankImageColor, Nothing)
        vl.SetWindowSize()

        ' Passing the previous layout together with the new one makes the manager swap them, so
        ' repeated initialisation does not leave old layouts streaming.
        DataStreamingManager.LocalDataStreamManager.AddRemoveUniveralLayout(m_CurrentVIUniversalLayout, vl)
        m_CurrentVIUniversalLayout = vl
    End Sub

    Private Sub MnuMoveRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MoveRect(1, 0, 0, 0)
    End Sub

    Private Sub MnuMoveLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MoveRect(0, 1, 0, 0)
    End Sub

    Private Sub mnuMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MoveRect(0, 0, 1, 0)
    End Sub

    Private Sub mnuMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MoveRect(0, 0, 0, 1)
    End Sub

    ''' <summary>
    ''' Nudges the zone under the last mouse-down point by 10 units of the 0..100000 range (0.01
    ''' percent); only the first flag that equals 1 is used. Only X1 or Y1 changes.
    ''' </summary>
    Private Sub MoveRect(ByVal right As Integer, ByVal left As Integer, ByVal up As Integer, ByVal down As Integer)
        Try
            Dim i As Integer = CheckOutIndex(True)
            If i >= 0 Then
                Dim mzz As MotionZone
                mzz = CType(m_cCamera.MotionZones(i), MotionZone)
                If right = 1 Then
                    mzz.X1 += 10
                ElseIf left = 1 Then
                    mzz.X1 -= 10
                ElseIf up = 1 Then
                    mzz.Y1 = mzz.Y1 - 10
                ElseIf down = 1 Then
                    mzz.Y1 = mzz.Y1 + 10
                End If
                ' The zone is removed and reinserted at the same position so the collection
                ' records the change at the same index.
                m_cCamera.MotionZones.RemoveAt(i)
                m_cCamera.MotionZones.Insert(i, mzz)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the two trigger sliders, both text boxes, the marker and the camera's
    ''' MotionPercentImageArea in step; a Nothing sender, as from InitializeDialog, copies trkEvent2
    ''' into trkEvent.
    ''' </summary>
    Private Sub trackTrigger_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trkEvent2.Scroll, trkEvent.Scroll
        If Not sender Is Nothing AndAlso CType(sender, Control).Name = "trkEvent" Then
            trkEvent2.Value = trkEvent.Value
        Else
            trkEvent.Value = trkEvent2.Value
        End If
        txtTrigger.Text = trkEvent.Value.ToString
        txtEvent2.Text = trkEvent.Value.ToString
        picLevel.Left = LEFT_OFFSET + CInt(MULT_OFFSET * trkEvent.Value)
        pnlBorder.Left = picLevel.Left
        m_cCamera.MotionPercentImageArea = trkEvent.Value
        If Not m_btnApply Is Nothing Then
            m_btnApply.Enabled = True
        End If
        m_bChanged = True
    End Sub

    ''' <summary>
    ''' Sensitivity is stored inverted: slider value 70 gives MotionSensitivity 30. As with the
    ''' trigger, a Nothing sender copies trkSensitivity2 into trkSensitivity.
    ''' </summary>
    Private Sub trackSensitivity_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trkSensitivity2.Scroll, trkSensitivity.Scroll
        If Not sender Is Nothing AndAlso CType(sender, Control).Name = "trkSensitivity" Then
            trkSensitivity2.Value = trkSensitivity.Value
        Else
            trkSensitivity.Value = trkSensitivity2.Value
        End If
        m_cCamera.MotionSensitivity = 100 - trkSensitivity.Value
        txtSensitivity.Text = trkSensitivity.Value.ToString
        txtSensitivity2.Text = trkSensitivity.Value.ToString
        If Not m_btnApply Is Nothing Then
            m_btnApply.Enabled = True
        End If
        m_bChanged = True
    End Sub

    Public Function GetName() As String Implements TabSetupInterface.GetName
        Return My.Resources.MotionSettings
    End Function

    Public Function GetSetupForm() As System.Windows.Forms.Form Implements TabSetupInterface.GetSetupForm
        Return Me
    End Function

    Public Sub SetApplyButton(ByRef btnApply As System.Windows.Forms.Button) Implements TabSetupInterface.SetApplyButton
        m_btnApply = btnApply
    End Sub

    Public Function SaveCameraInfo() As Boolean Implements TabSetupInterface.SaveCameraInfo
        GetCameraChanges(m_cCamera)

    End Function

    ''' <summary>
    ''' Entry point from the setup host. InitializeDialog must run first because it builds m_cli,
    ''' which the following loop fills with the camera's zones.
    ''' </summary>
    Public Sub LoadCamera(ByRef cCamera As [LIB].Camera, ByRef lsi As LocalServerItem) Implements TabSetupInterface.LoadCamera
        Dim mzz As MotionZone
        Dim sfs As ServerFilter
        m_cCamera = cCamera
        m_lsi = lsi
        InitializeDialog()

        For Each mzz In m_cCamera.MotionZones
            m_cli.AddMotionZone(mzz)
        Next

        ' Radio choices come from three camera flags: useCameraMD chooses camera or server side,
        ' then UseCameraMotionSettingsUntouched and SetDefaultMotionWindow choose between camera
        ' settings, whole image and zones.
        If Not m_cCamera.IPCType Is Nothing Then
            If m_cCamera.useCameraMD Then
                rdoServerSide.Checked = False
                ' Checking this fires rdoCameraSide_CheckedChanged right away, before the
                ' sub-option radios below are set.
                rdoCameraSide.Checked = True
                If m_cCamera.UseCameraMotionSettingsUntouched Then
                    rdoUseCameraSettings.Checked = True
                    rdoCsEntireImage.Checked = False
                    rdoCsMotionZones.Checked = False
                Else
                    rdoUseCameraSettings.Checked = False

                    If (m_cCamera.SetDefaultMotionWindow = False) Then
                        rdoCsMotionZones.Checked = True
                        rdoCsEntireImage.Checked = False
                    Else
                        rdoCsMotionZones.Checked = False
                        rdoCsEntireImage.Checked = True
                    End If
                End If
            Else
                rdoServerSide.Checked = True
                rdoCameraSide.Checked = False
                rdoUseCameraSettings.Checked = True
                rdoCsEntireImage.Checked = False
                rdoCsMotionZones.Checked = False
            End If

            rdoCameraSide.Enabled = m_cCamera.IPCType.isMD
            ' For a camera-side camera type without motion windows the zone controls are disabled
            ' and m_MaxMotionWindows stays unset.
            If m_cCamera.IPCType.IsMotionWindow = False And rdoCameraSide.Checked Then
                lstMotionSettings.Enabled = False
                btnClear.Enabled = False
                btnProperties.Enabled = False
                btnDelete.Enabled = False
            Else
                m_MaxMotionWindows = m_cCamera.IPCType.MaxMotionWindow
            End If
        End If

        If Not m_lsi Is Nothing Then
            If Not m_lsi.Server Is Nothing Then
                ' Bridge mode, read from the server's filter, hides server-side detection and
                ' forces camera side; any missing server information counts as not bridged.
                sfs = New ServerFilter(m_lsi.Server.ServerFilter)
                If CType(sfs.GetServerFilter(ServerFilter.ServerFilterBool.BridgeMode), Boolean) Then
                    SetBridgeMode(True)
                Else
                    SetBridgeMode(False)
                End If
            Else
                SetBridgeMode(False)
            End If
        Else
            SetBridgeMode(False)
        End If

        ' bBypassInit is True, so only control visibility is updated and the streaming control is
        ' not pointed at this camera.
        SetMotionCamera(Me.rdoServerSide.Checked, True)
    End Sub

    ''' <summary>
    ''' A stored trigger area of 0 is shown as 1. The scroll handlers are called with a Nothing
    ''' sender to push the values to the texts, the marker and the camera, and to the mirror
    ''' sliders.
    ''' </summary>
    Public Sub InitializeDialog()
        If m_cCamera.MotionPercentImageArea = 0 Then
            trkEvent.Value = (1)
        Else
            trkEvent.Value = m_cCamera.MotionPercentImageArea
        End If
        trkEvent2.Value = trkEvent.Value
        picLevel.Left = LEFT_OFFSET + CInt(MULT_OFFSET * trkEvent.Value)
        pnlBorder.Left = picLevel.Left
        trackTrigger_Scroll(Nothing, Nothing)
        trkSensitivity.Value = (100 - m_cCamera.MotionSensitivity)
        trkSensitivity2.Value = trkSensitivity.Value
        ' Set here and cleared in the Disposed handler.
        DataStreamingControl.m_bShowMotion = True
        trackSensitivity_Scroll(Nothing, Nothing)
        InitializeDisplay()
    End Sub

    ''' <summary>
    ''' Polls the streaming control: the motion level is capped at 30 for the progress bar, and the
    ''' indicator shows one colour while motion exists and another when it does not.
    ''' </summary>
    Private Sub tmrUI_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrUI.Tick
        Dim srName As String = String.Empty
        Dim SensitivityValue As Integer = DataStreamingControl.MotionValue
        If SensitivityValue > 30 Then
            SensitivityValue = 30
        End If
        pbarProgress.Value = (SensitivityValue)

        If DataStreamingControl.MotionExists Then
            lblIndicator.BackColor = System.Drawing.Color.FromArgb(CInt(CType(252, Byte)), CInt(CType(141, Byte)), CInt(CType(24, Byte)))
        Else
            lblIndicator.BackColor = System.Drawing.Color.FromArgb(CInt(CType(128, Byte)), CInt(CType(160, Byte)), CInt(CType(225, Byte)))
        End If

        If m_bSave Then
            If Not m_btnApply Is Nothing Then
                m_btnApply.Enabled = True
            End If
            m_bChanged = True
            m_bSave = False
        End If
        ' Both lists are rebuilt together from the non-CameraMD zones, so a list index matches the
        ' relative index from CheckOutIndex(False).
        If NeedUpdateList() Then
            lstMotionSettings.Items.Clear()
            lstZones.Items.Clear()
            For Each mzz As MotionZone In m_cCamera.MotionZones
                If mzz.ZoneType <> VITypes.MotionZoneType.CameraMD Then
                    lstMotionSettings.Items.Add(mzz.Name)
                    lstZones.Items.Add(mzz.Name)
                End If
            Next
        End If

        ' Clear stays enabled while any zone exists; with none, Delete and Properties are disabled
        ' as well.
        If Not m_cCamera Is Nothing Then
            If m_cCamera.MotionZones.Count > 0 Then
                btnClear.Enabled = True
            Else
                btnClear.Enabled = False
                btnDelete.Enabled = False
                btnProperties.Enabled = False
            End If
        End If

        If m_bUpdateSelect Then
            m_bUpdateSelect = False
            For Each mzz As MotionZone In m_cCamera.MotionZones
                If mzz.Selected Then
                    srName = mzz.Name
                    Exit For
                End If
            Next
            For Each st As String In lstMotionSettings.Items
                If st = srName Then
                    lstMotionSettings.SelectedItem = st
                    lstZones.SelectedItem = st
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Decides whether the lists are out of date: never while camera-side detection uses the whole
    ''' image or the camera's own settings, otherwise when the count of non-CameraMD zones differs
    ''' from the list count or a zone name (trimmed) is missing from the list.
    ''' </summary>
    Private Function NeedUpdateList() As Boolean
        Dim iTotalMvSettings As Integer = 0
        Dim isUpdated As Boolean = False

        If m_cCamera Is Nothing Then
            Return False
        End If

        If ((rdoCameraSide.Checked = True) And (rdoCsEntireImage.Checked = True)) Or ((rdoCameraSide.Checked = True) And (rdoUseCameraSettings.Checked = True)) Then
            Return False
        End If

        For Each mzz As MotionZone In m_cCamera.MotionZones
            If mzz.ZoneType <> VITypes.MotionZoneType.CameraMD Then
                iTotalMvSettings = iTotalMvSettings + 1
            End If
        Next

        If (lstMotionSettings.Items.Count <> iTotalMvSettings) Then
            Return True
        End If

        ' Same count but different names still needs a rebuild: a list of Zone1, Zone2 against
        ' zones Zone1, Zone3 stops at Zone3 and returns True.
        isUpdated = True
        For Each mzz As MotionZone In m_cCamera.MotionZones
            If mzz.ZoneType <> VITypes.MotionZoneType.CameraMD Then
                isUpdated = False
                For Each st As String In lstMotionSettings.Items
                    If mzz.Name.Trim = st.Trim Then
                        isUpdated = True
                    End If
                Next
                If (isUpdated = False) Then
                    Exit For
                End If
            End If
        Next
        Return Not isUpdated
    End Function

    ''' <summary>
    ''' Shared handler for both lists. A change in lstZones is copied to lstMotionSettings, whose
    ''' own change event then runs the rest of this handler.
    ''' </summary>
    Private Sub lstMotionSettings_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstZones.SelectedIndexChanged, lstMotionSettings.SelectedIndexChanged
        If sender Is lstZones AndAlso lstMotionSettings.SelectedIndex <> lstZones.SelectedIndex Then
            lstMotionSettings.SelectedIndex = lstZones.SelectedIndex
            Exit Sub
        End If
        If lstMotionSettings.SelectedIndex >= 0 Then
            btnDelete.Enabled = True
            btnProperties.Enabled = True
            ' Zones are matched by name, so every zone whose name equals the entry is marked
            ' Selected and every other zone is cleared.
            Dim sName As String = lstMotionSettings.Items(lstMotionSettings.SelectedIndex)
            For Each mzz As MotionZone In m_cCamera.MotionZones
                If mzz.Name = sName Then
                    mzz.Selected = True
                Else
                    mzz.Selected = False
                End If
            Next
            UpdateCameraLayout()
        Else
            btnDelete.Enabled = False
            btnProperties.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Removes the first zone whose name equals the selected entry; the loop must end right after
    ''' Remove because changing a collection while enumerating it ends the enumeration with an
    ''' error.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeletCamera.Click, btnDelete.Click
        If lstMotionSettings.SelectedIndex < 0 Then
            btnDelete.Enabled = False
            btnDeletCamera.Enabled = False
            Exit Sub
        End If
        Dim sName As String = lstMotionSettings.Items(lstMotionSettings.SelectedIndex)
        For Each mzz As MotionZone In m_cCamera.MotionZones
            If mzz.Name = sName Then
                m_cCamera.MotionZones.Remove(mzz)
                Exit For
            End If
        Next

        m_bSave = True
        m_bChanged = True
        UpdateCameraLayout()
    End Sub

    ''' <summary>
    ''' Removes every zone except CameraMD ones. They are gathered first and removed in a second
    ''' loop so the collection isn't changed while it is enumerated.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearAllCamera.Click, btnClear.Click
        Dim aryMotionZones As New ArrayList
        For Each mzz As MotionZone In m_cCamera.MotionZones
            If mzz.ZoneType <> VITypes.MotionZoneType.CameraMD Then
                aryMotionZones.Add(mzz)
            End If
        Next

        For Each mzz As MotionZone In aryMotionZones
            m_cCamera.MotionZones.Remove(mzz)
        Next
        m_bSave = True
        m_bChanged = True
        UpdateCameraLayout()
    End Sub

    ''' <summary>
    ''' Redraws the overlay from the camera's zones. In camera-side mode with the whole image or the
    ''' camera's own settings the overlay is left empty, though the zones stay on the camera.
    ''' </summary>
    Private Shared Sub UpdateCameraLayout()
        If m_cli Is Nothing Then Exit Sub
        If m_cCamera Is Nothing Then Exit Sub
        m_cli.ClearMotionZones()

        If (m_cCamera.SetDefaultMotionWindow) And (m_cCamera.useCameraMD) Then
            Exit Sub
        End If

        If m_cCamera.UseCameraMotionSettingsUntouched = True And m_cCamera.useCameraMD Then
            Exit Sub
        End If

        Dim mzz As MotionZone
        For Each mzz In m_cCamera.MotionZones
            m_cli.AddMotionZone(mzz)
        Next
    End Sub

    ''' <summary>
    ''' Returns the resource prefix followed by the lowest number from 1 up that no zone uses; with
    ''' Zone1 and Zone3 present it gives Zone2. The loop always ends because some number is
    ''' eventually unused.
    ''' </summary>
    Private Shared Function GetZoneName() As String
        Dim bIsValid As Boolean
        Dim iCount As Integer
        Dim sName As String = String.Empty
        iCount = 0
        bIsValid = False
        While bIsValid = False
            iCount = iCount + 1
            sName = My.Resources.MotionZone_Zone & iCount.ToString
            bIsValid = True
            For Each mzz As MotionZone In m_cCamera.MotionZones
                If mzz.Name = sName Then
                    bIsValid = False
                End If
            Next
        End While
        Return sName
    End Function

    ''' <summary>
    ''' Opens the properties dialog for the selected zone, giving it every other zone's name as
    ''' BadNames. The tab is marked changed whatever the dialog returns.
    ''' </summary>
    Private Sub btnProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPropertiesCamera.Click, btnProperties.Click
        If lstMotionSettings.SelectedIndex < 0 Then Exit Sub
        Dim mzp As MotionZoneProperties
        Dim aryBadNames As New List(Of String)
        Dim sName As String = lstMotionSettings.Items(lstMotionSettings.SelectedIndex)
        For Each mzz As MotionZone In m_cCamera.MotionZones
            If mzz.Name = sName Then
                mzp = New MotionZoneProperties(mzz)
                For Each mzx As MotionZone In m_cCamera.MotionZones
                    If mzx.Name <> sName Then
                        aryBadNames.Add(mzx.Name)
                    End If
                Next
                mzp.BadNames = aryBadNames
                mzp.ShowDialog()
                If Not m_btnApply Is Nothing Then
                    m_btnApply.Enabled = True
                End If
                m_bChanged = True
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Server-side detection shows the level marker, progress bar and indicator; camera-side hides
    ''' them. Unless bypassed, the streaming control is also given this camera and told whether to
    ''' show motion.
    ''' </summary>
    Public Sub SetMotionCamera(Optional ByVal bShowMotion As Boolean = False, Optional ByVal bBypassInit As Boolean = False)
        If Not bBypassInit Then
            DataStreamingControl.MotionDetectionCamera = m_cCamera
            DataStreamingControl.ShowMotion = rdoServerSide.Checked
        End If
        pnlBorder.Visible = rdoServerSide.Checked
        pbarProgress.Visible = rdoServerSide.Checked
        lblIndicator.Visible = rdoServerSide.Checked
        picLevel.Visible = rdoServerSide.Checked
    End Sub

    Private Sub chkPause_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPause.CheckedChanged
        m_cli.Pause = chkPause.Checked
    End Sub

    ''' <summary>
    ''' Removes the preview layout from the streaming manager, if both exist, and clears the
    ''' show-motion flag set by InitializeDialog.
    ''' </summary>
    Private Sub MotionSettingsTab_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If (Not m_CurrentVIUniversalLayout Is Nothing) And (Not DataStreamingManager.LocalDataStreamManager Is Nothing) Then
            DataStreamingManager.LocalDataStreamManager.AddRemoveUniveralLayout(m_CurrentVIUniversalLayout, Nothing)
            m_CurrentVIUniversalLayout = Nothing
        End If
        DataStreamingControl.m_bShowMotion = False
    End Sub
    ''' <summary>
    ''' Writes the sliders (sensitivity inverted again) and the radio choice back onto the camera.
    ''' SetDefaultMotionWindow is only written in the whole-image and zones cases; in the other
    ''' cases it keeps its value.
    ''' </summary>
    Public Sub GetCameraChanges(ByRef cCamera As Camera) Implements TabSetupInterface.GetCameraChanges
        With cCamera
            .MotionPercentImageArea = trkEvent.Value
            .MotionSensitivity = 100 - trkSensitivity.Value

            If rdoCameraSide.Checked Then
                .useCameraMD = True
                If rdoUseCameraSettings.Checked Then
                    .UseCameraMotionSettingsUntouched = True
                ElseIf rdoCsEntireImage.Checked Then
                    .UseCameraMotionSettingsUntouched = False
                    .SetDefaultMotionWindow = True
                Else
                    .UseCameraMotionSettingsUntouched = False
                    .SetDefaultMotionWindow = False
                End If
            Else
                .useCameraMD = False
                .UseCameraMotionSettingsUntouched = False
            End If
        End With
    End Sub

    'Gets if the tab has been changed.
    Public Function IsTabChanged() As Boolean Implements TabSetupInterface.IsTabChanged
        Return m_bChanged
    End Function

    'Gets current cameraid loaded in the tab.
    Public Function GetCameraID() As Integer Implements TabSetupInterface.GetCameraID
        Return m_cCamera.CameraID
    End Function

    ''' <summary>
    ''' Exclusive at both ends: with min 0 and max 400, the values 0 and 400 fail and 1 to 399 pass.
    ''' </summary>
    Private Function CheckRange(ByVal value As Integer, ByVal min As Integer, ByVal max As Integer) As Boolean
        If (value > min) And (value < max) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Like the Disposed handler it unregisters the preview layout, but it neither checks the
    ''' manager for Nothing nor clears the show-motion flag.
    ''' </summary>
    Public Sub Destroy()
        If Not m_CurrentVIUniversalLayout Is Nothing Then
            DataStreamingManager.LocalDataStreamManager.AddRemoveUniveralLayout(Me.m_CurrentVIUniversalLayout, Nothing)
            m_CurrentVIUniversalLayout = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Finds the first non-CameraMD zone containing the mouse-down point, scaling the zone's
    ''' 0..100000 corner and size to lblMotion's pixels. bAbsolute True returns its position in
    ''' MotionZones, False its position among non-CameraMD zones only; with zones [CameraMD, A, B]
    ''' and a click in B that is 2 or 1. Returns -1 when no zone matches.
    ''' </summary>
    Private Function CheckOutIndex(ByVal bAbsolute As Boolean) As Integer

        Dim lResult As Integer
        Dim i As Integer
        Dim lIndex As Integer = -1
        Dim mzz As MotionZone
        Try
            For i = 0 To m_cCamera.MotionZones.Count - 1
                mzz = CType(m_cCamera.MotionZones(i), MotionZone)
                If mzz.ZoneType <> VITypes.MotionZoneType.CameraMD Then
                    lIndex += 1
                    If m_X1 >= mzz.X1 * lblMotion.Width / 100000 And _
                         m_Y1 >= mzz.Y1 * lblMotion.Height / 100000 And _
                         mzz.PercentValue <= 100 And _
                         m_X1 <= (mzz.X1 + mzz.Width) * lblMotion.Width / 100000 And _
                         m_Y1 <= (mzz.Y1 + mzz.Height) * lblMotion.Height / 100000 Then
                        If bAbsolute Then
                            lResult = i
                        Else
                            lResult = lIndex
                        End If
                        ' Exit Try skips the -1 assignment below, so the found index is returned.
                        Exit Try
                    End If
                End If
            Next i
            lResult = -1
        Catch exc As Exception
            MessageBox.Show(exc.Message.ToString)
        End Try
        Return lResult
    End Function

    Private Sub MotionSettingsTab_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        picLevel.Image = Elvivex.RES.ImageManagement.GetImage(Elvivex.RES.ImageManagement.GeneralImageList.StopHalf)
        m_bLoaded = True
    End Sub

    Private m_bPicMove As Boolean = False
    Private m_iInitialLocation As Integer
    ''' <summary>
    ''' Dragging uses screen X minus the form's Left, not the event's own coordinates, because
    ''' picLevel itself moves under the mouse.
    ''' </summary>
    Private Sub picLevel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picLevel.MouseDown
        m_bPicMove = True
        Dim iX As Integer = MousePosition.X - Me.Left
        m_iInitialLocation = iX
    End Sub

    Private Sub picLevel_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picLevel.MouseMove
        Dim iX As Integer
        iX = MousePosition.X - Me.Left
        If m_bPicMove Then
            ' Adds the step since the last move, keeps the marker between 12 and 289 pixels, and
            ' turns the position back into a trigger value; 289 gives (289 - 12) / 9.233, about
            ' 30, and the left end is raised from 0 to 1.
            Dim iDiff As Integer = (iX - m_iInitialLocation)
            Dim iTemp As Integer
            iTemp = picLevel.Left + iDiff
            If iTemp < LEFT_OFFSET Then iTemp = LEFT_OFFSET
            If iTemp > 289 Then iTemp = 289
            picLevel.Left = iTemp
            pnlBorder.Left = iTemp
            If CInt((iTemp - LEFT_OFFSET) / MULT_OFFSET) = 0 Then
                trkEvent.Value = 1
            Else
                trkEvent.Value = CInt((iTemp - LEFT_OFFSET) / MULT_OFFSET)
            End If

            If Not Me.m_btnApply Is Nothing Then
                m_btnApply.Enabled = True
            End If
            m_bChanged = True

            txtTrigger.Text = trkEvent.Value.ToString
            m_cCamera.MotionPercentImageArea = trkEvent.Value
            ' The reference point is reset on every move so each step adds only the new distance.
            m_iInitialLocation = iX
        End If
    End Sub

    Private Sub picLevel_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picLevel.MouseUp
        m_bPicMove = False
    End Sub

    Sub New()
        InitializeComponent()
        AddHandler Me.HelpRequested, AddressOf ProcessHelp
    End Sub

    Public Sub ProcessHelp(ByVal sender As Object, ByVal helpArgs As System.Windows.Forms.HelpEventArgs)
        Dim helpNav As HelpNavigator = HelpNavigator.KeywordIndex
        Help.ShowHelp(Me, My.Resources.HelpFileName, helpNav, TAB_HELP)
    End Sub

    ''' <summary>
    ''' Only the newly checked state is acted on; unchecking when server side is chosen is handled
    ''' by rdoServerSide_CheckedChanged.
    ''' </summary>
    Private Sub rdoCameraSide_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoCameraSide.CheckedChanged
        If rdoCameraSide.Checked = True Then
            ChangeMotionSettingsControls(False)
        End If
    End Sub

    Private Sub SetBridgeMode(ByVal bIsBridge As Boolean)
        If bIsBridge Then
            Me.rdoServerSide.Visible = False
            Me.rdoCameraSide.Checked = True
        Else
            Me.rdoServerSide.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Switches the visible group between server-side and camera-side controls and keeps the zones
    ''' in line with the mode: whole-image and camera-settings modes stash the zones in m_aryTemp
    ''' once and empty the lists, while server-side and zones modes restore the stash only when the
    ''' camera has no zones.
    ''' </summary>
    Private Sub ChangeMotionSettingsControls(ByVal IsServerSideMD As Boolean)
        If Not m_cCamera Is Nothing Then
            If Not m_cCamera.IPCType Is Nothing Then
                ' Camera-side zones can only be chosen when the camera type supports motion
                ' windows.
                If m_cCamera.IPCType.IsMotionWindow = True Then
                    rdoCsMotionZones.Enabled = True
                Else
                    rdoCsMotionZones.Enabled = False
                End If
            End If
        End If

        If IsServerSideMD = True Then
            grpServer.Enabled = True
            grpServer.Visible = True
            rdoCameraSide.Top = 323
            grpCameraSide.Enabled = False
            grpCameraSide.Visible = False
            Me.btnFullSize.Visible = True

            If m_aryTemp IsNot Nothing Then
                If m_cCamera.MotionZones.Count < 1 Then
                    For Each mzz As MotionZone In m_aryTemp
                        m_cCamera.MotionZones.Add(mzz)
                    Next
                    m_aryTemp = Nothing
                End If
            End If

            m_cCamera.useCameraMD = False
            UpdateCameraLayout()

        Else
            rdoCameraSide.Top = 68
            grpServer.Enabled = False
            grpServer.Visible = False
            grpCameraSide.Enabled = True
            grpCameraSide.Visible = True

            If (rdoUseCameraSettings.Checked = True) Then
                Me.btnFullSize.Visible = False
                If m_aryTemp Is Nothing Then
                    m_aryTemp = New ArrayList
                    For Each mzz As MotionZone In m_cCamera.MotionZones
                        m_aryTemp.Add(mzz)
                    Next
                End If

                lstZones.Items.Clear()
                lstMotionSettings.Items.Clear()
                UpdateCameraLayout()
            Else
                If (rdoCsEntireImage.Checked = True) Then
                    If m_aryTemp Is Nothing Then
                        m_aryTemp = New ArrayList
                        For Each mzz As MotionZone In m_cCamera.MotionZones
                            m_aryTemp.Add(mzz)
                        Next
                    End If

                    lstZones.Items.Clear()
                    lstMotionSettings.Items.Clear()
                    UpdateCameraLayout()
                Else
                    Me.btnFullSize.Visible = True
                    ' Entering zones mode with no zones restores the stash or, if it is empty,
                    ' adds one default zone from 1000 to 99000, which leaves a 1 percent margin on
                    ' each side.
                    If (m_cCamera.MotionZones.Count = 0) Then
                        If (Not m_aryTemp Is Nothing) AndAlso (m_aryTemp.Count > 0) Then
                            For Each mzz As MotionZone In m_aryTemp
                                m_cCamera.MotionZones.Add(mzz)
                            Next
                            m_aryTemp = Nothing
                        Else
                            Dim mzz As MotionZone
                            mzz = New MotionZone(m_cCamera.CameraID)
                            mzz.Name = GetZoneName()
                            mzz.X1 = 1000
                            mzz.Y1 = 1000
                            mzz.X2 = 99000
                            mzz.Y2 = 99000
                            mzz.Width = Math.Abs(mzz.X1 - mzz.X2)
                            mzz.Height = Math.Abs(mzz.Y1 - mzz.Y2)
                            mzz.PercentValue = 10
                            mzz.Triggered = 10
                            mzz.ZoneType = VITypes.MotionZoneType.Polygon
                            m_cCamera.MotionZones.Add(mzz)
                        End If

                        m_cCamera.SetDefaultMotionWindow = False
                        UpdateCameraLayout()
                        m_bChanged = True
                        m_bSave = True
                    End If
                End If
            End If
        End If


    End Sub


    ''' <summary>
    ''' SetToApply runs on both checking and unchecking; the controls switch only on checking.
    ''' </summary>
    Private Sub rdoServerSide_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoServerSide.CheckedChanged
        SetToApply()
        If rdoServerSide.Checked = True Then
            ChangeMotionSettingsControls(True)
        End If

    End Sub

    Private Sub rdoUseCameraSettings_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoUseCameraSettings.CheckedChanged
        SetToApply()
        If rdoCameraSide.Checked = True Then
            ChangeMotionSettingsControls(False)
        End If
    End Sub


    ''' <summary>
    ''' Decodes the layout item's current frame bytes into a bitmap and opens the full-size zone
    ''' editor on it with the camera's zones and zone limit. On OK the tab is marked for Apply and
    ''' the overlay redrawn.
    ''' </summary>
    Private Sub btnFullSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFullSize.Click
        Dim MDdialog As MotionActualSize = New MotionActualSize()
        Dim MS As System.IO.MemoryStream = Nothing
        Dim bmp As Bitmap = Nothing

        Try
            Dim b As Byte() = m_cli.CurrentImage
            MS = New System.IO.MemoryStream(b)
            bmp = New Bitmap(MS)
            MDdialog.OriginalImage = bmp
            MDdialog.MotionZones = m_cCamera.MotionZones
            MDdialog.MaximumZones = m_cCamera.IPCType.MaxMotionWindow
            MDdialog.CameraID = m_cCamera.CameraID
            Dim result As DialogResult
            result = MDdialog.ShowDialog()

            If result = Windows.Forms.DialogResult.OK Then
                SetToApply()
                UpdateCameraLayout()
            End If

        Catch ex As Exception
            Dim t As Exception = ex
        Finally
            MDdialog.Dispose()
            If Not bmp Is Nothing Then
                bmp.Dispose()
            End If
            If Not MS Is Nothing Then
                MS.Dispose()
            End If
        End Try
    End Sub

    Private Sub rdoCsEntireImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoCsEntireImage.Click
        SetToApply()
        If rdoCameraSide.Checked = True Then
            ChangeMotionSettingsControls(False)
        End If
    End Sub


    Private Sub rdoCsMotionZones_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoCsMotionZones.Click
        SetToApply()
        If rdoCameraSide.Checked = True Then
            ChangeMotionSettingsControls(False)
        End If
    End Sub

    ''' <summary>
    ''' Changes made before the form's Load event has fired don't mark the tab changed or enable
    ''' Apply, so radio settings applied during loading don't count as edits.
    ''' </summary>
    Private Sub SetToApply()
        If m_bLoaded = True Then
            m_bChanged = True
            If Not Me.m_btnApply Is Nothing Then
                m_btnApply.Enabled = True
            End If
        End If
    End Sub
End Class
