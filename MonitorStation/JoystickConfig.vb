' A settings form that copies joystick options from a shared AxisJoystickSupport object into its
' controls on load and writes them back when OK or Apply is pressed. LoadJoysticks fills the pan,
' tilt and zoom sensitivity and invert controls, the dead zone, the prefix and suffix, and ten
' button texts, and SaveData reverses the same mapping. SaveUI also pushes each axis's sensitivity
' and invert flag to m_currentJoystick through SetConfiguration. Toggling an invert box enables
' Apply, and Apply disables it after saving.
Option Strict Off
Option Explicit On

Imports AxisJoystickModuleLib
Imports PTZTestApp = MonitorStation.MonitorStation

Public Class JoystickConfig
    ''' <summary>
    ''' The form keeps this reference, so every save writes straight into the caller's support
    ''' object.
    ''' </summary>
    Public Sub New(ByRef ajs As AxisJoystickSupport)
        MyBase.New()

        InitializeComponent()

        m_ajMain = ajs
    End Sub

#Region "Constants"

    ''' <summary>
    ''' Defaults used only by the Default button; they reach m_ajMain only once OK or Apply saves.
    ''' </summary>
    Private Const DefaultSensitivity As Integer = 1
    Private Const DefaultDeadzone As Integer = 25
    Private Const DefaultPrefix As String = "http://"
    Private Const DefaultSuffix As String = "/axis-cgi/com/ptz.cgi"
#End Region

#Region "Vars"
    Private m_ajMain As AxisJoystickSupport

    ''' <summary>
    ''' Passed as the axis argument to the joystick's Get/SetConfiguration; SaveUI maps X to pan, Y
    ''' to tilt and Z to zoom.
    ''' </summary>
    Enum JOYSTICK_AXIS
        JOYSTICK_AXIS_X = 0&
        JOYSTICK_AXIS_Y = 1&
        JOYSTICK_AXIS_Z = 2&
    End Enum

    Private m_currentJoystick As AxisJoystick

    Private m_strPrefix As String
    Private m_strSuffix As String

#End Region


    Public Sub LoadJoysticks()
        numPan.Value = m_ajMain.PanSensitivity
        invertCheckPan.Checked = m_ajMain.PanInvert
        numTilt.Value = m_ajMain.TiltSensitivity
        invertCheckTilt.Checked = m_ajMain.TiltInvert
        numZoom.Value = m_ajMain.ZoomSensitivity
        invertCheckZoom.Checked = m_ajMain.ZoomInvert

        txtPrefix.Text = m_ajMain.Prefix
        txtSuffix.Text = m_ajMain.Suffix

        ' The track bar accepts 0 to 100, and the pan, tilt and zoom boxes 0 to 255; a stored
        ' value outside these ranges throws when assigned.
        trkDeadzone.Value = m_ajMain.DeadZone
        ' The text box mirrors the bar's value, so both show the same number after loading.
        txtDeadzone.Text = trkDeadzone.Value.ToString

        txt1.Text = m_ajMain.Button1
        txt2.Text = m_ajMain.Button2
        txt3.Text = m_ajMain.Button3
        txt4.Text = m_ajMain.Button4
        txt5.Text = m_ajMain.Button5
        txt6.Text = m_ajMain.Button6
        txt7.Text = m_ajMain.Button7
        txt8.Text = m_ajMain.Button8
        txt9.Text = m_ajMain.Button9
        txt10.Text = m_ajMain.Button10
    End Sub

    Public Sub LoadUI()

    End Sub

    ''' <summary>
    ''' Shared by all three invert boxes, so any toggle enables Apply.
    ''' </summary>
    Private Sub invertCheckPan_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles invertCheckPan.CheckedChanged, invertCheckZoom.CheckedChanged, invertCheckTilt.CheckedChanged
        btnApply.Enabled = True
    End Sub

    ''' <summary>
    ''' Saves to m_ajMain first, then writes each axis to the device; the Decimal box values are
    ''' widened to Single.
    ''' </summary>
    Public Sub SaveUI()
        SaveData()

        SetConfiguration(JOYSTICK_AXIS.JOYSTICK_AXIS_X, numPan.Value, invertCheckPan.Checked)
        SetConfiguration(JOYSTICK_AXIS.JOYSTICK_AXIS_Y, numTilt.Value, invertCheckTilt.Checked)
        SetConfiguration(JOYSTICK_AXIS.JOYSTICK_AXIS_Z, numZoom.Value, invertCheckZoom.Checked)
    End Sub

    Private Sub JoystickConfig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadJoysticks()
    End Sub

    Private Sub btnConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfig.Click
        ' Only joystick index 0 is used; this form's window handle is passed as a 64-bit number.
        Dim theJoystick As IAxisJoystick = m_ajMain.GetJoystick(0)
        theJoystick.RunControlPanel(Handle.ToInt64)
    End Sub

    ''' <summary>
    ''' OK saves to m_ajMain but, unlike SaveUI, does not push axis settings to the joystick.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        SaveData()
        Me.Close()
    End Sub

    Private Sub SaveData()
        m_ajMain.PanSensitivity = numPan.Value
        m_ajMain.PanInvert = invertCheckPan.Checked

        m_ajMain.TiltSensitivity = numTilt.Value
        m_ajMain.TiltInvert = invertCheckTilt.Checked

        m_ajMain.ZoomSensitivity = numZoom.Value
        m_ajMain.ZoomInvert = invertCheckZoom.Checked

        ' The dead zone is taken from the bar; the text box only displays it.
        m_ajMain.DeadZone = trkDeadzone.Value

        m_ajMain.Prefix = txtPrefix.Text
        m_ajMain.Suffix = txtSuffix.Text

        m_ajMain.Button1 = txt1.Text
        m_ajMain.Button2 = txt2.Text
        m_ajMain.Button3 = txt3.Text
        m_ajMain.Button4 = txt4.Text
        m_ajMain.Button5 = txt5.Text
        m_ajMain.Button6 = txt6.Text
        m_ajMain.Button7 = txt7.Text
        m_ajMain.Button8 = txt8.Text
        m_ajMain.Button9 = txt9.Text
        m_ajMain.Button10 = txt10.Text

        m_strSuffix = txtSuffix.Text
    End Sub
    ''' <summary>
    ''' Closes without SaveData, so edits since the last Apply are not written to m_ajMain.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        SaveData()

        btnApply.Enabled = False
    End Sub

    ''' <summary>
    ''' Reads the axis's current min, max, centre and saturation so they are written back unchanged,
    ''' and replaces only sensitivity and the reverse flag. Example: pan at 3 with invert checked
    ''' reads axis X, then sets X with the same limits, sensitivity 3 and reverse True.
    ''' </summary>
    Private Sub SetConfiguration(ByVal theAxis As JOYSTICK_AXIS, ByVal iSensitivity As Single, ByVal bInt As Boolean)
        If m_currentJoystick Is Nothing Then Exit Sub

        Dim bReverse As Boolean
        Dim iSat As Single
        Dim iOldSensitivity As Single
        Dim iMin As Integer
        Dim iMax As Integer
        Dim iCen As Integer

        Call m_currentJoystick.GetConfiguration(theAxis, iMin, iMax, iCen, iOldSensitivity, iSat, bReverse)
        Call m_currentJoystick.SetConfiguration(theAxis, iMin, iMax, iCen, iSensitivity, iSat, bInt)
        btnApply.Enabled = False
    End Sub

    ''' <summary>
    ''' Resets only sensitivity, prefix, suffix and dead zone; invert boxes and button texts keep
    ''' their values, and Apply is not enabled.
    ''' </summary>
    Private Sub btnDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefault.Click
        numPan.Value = DefaultSensitivity
        numTilt.Value = DefaultSensitivity
        numZoom.Value = DefaultSensitivity

        txtPrefix.Text = DefaultPrefix
        txtSuffix.Text = DefaultSuffix

        m_strPrefix = DefaultPrefix
        m_strSuffix = DefaultSuffix

        trkDeadzone.Value = DefaultDeadzone

        ' Setting Value from code does not raise Scroll, so the text is updated here.
        txtDeadzone.Text = DefaultDeadzone.ToString
    End Sub


    Private Sub trkDeadzone_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trkDeadzone.Scroll
        txtDeadzone.Text = trkDeadzone.Value.ToString
    End Sub

    Private Sub chkEnable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnable.CheckedChanged
        ' Takes effect at once on the application's options, so Cancel does not undo it.
        PTZTestApp.m_mOptions.EnableJoystick = chkEnable.Checked

        ' Button text boxes and the config button stay enabled either way.
        numPan.Enabled = chkEnable.Checked
        numTilt.Enabled = chkEnable.Checked
        numZoom.Enabled = chkEnable.Checked
        invertCheckPan.Enabled = chkEnable.Checked
        invertCheckTilt.Enabled = chkEnable.Checked
        invertCheckZoom.Enabled = chkEnable.Checked
        trkDeadzone.Enabled = chkEnable.Checked
        txtPrefix.Enabled = chkEnable.Checked
        txtSuffix.Enabled = chkEnable.Checked
    End Sub
End Class
