' Lights arrow panels on a form to show which way a joystick is pushed. The constructor keeps the
' shared joystick support object and waits for Load to do the wiring. Load first fills the combo
' box with joystick ids and then subscribes to move events. Each move event checks the x, y and z
' axes against the support object's dead zone and colours the matching panels.
Imports Elvivex.LIB.Logger.Init
Imports Elvivex.LIB
Imports AxisJoystickModuleLib
Imports VIJoystick

Public Class JoystickDisplay

  Private m_ajs As AxisJoystickSupport
  Private m_SelectedColor As Color = Color.FromArgb(128, 160, 225)
  Private m_BackColor As Color = Color.FromArgb(254, 255, 253)

  Public Sub New(ByRef ajs As AxisJoystickSupport)

    InitializeComponent()
    m_ajs = ajs

    AddHandler Me.Load, AddressOf JoystickDisplay_Load

  End Sub

  Private Sub JoystickDisplay_Load(ByVal sender As Object, ByVal e As System.EventArgs)
    LoadComboBoxes()
    AddHandler m_ajs.JoystickMoveEvent, AddressOf JoystickMove
  End Sub

  Public Sub LoadComboBoxes()

    Dim j As AxisJoystick

    cboNumber.Items.Clear()

    For i As Integer = 0 To m_ajs.Count - 1
      j = m_ajs.GetJoystick(i)
      cboNumber.Items.Add(j.Id)
    Next

    ' Setting SelectedIndex to 0 on an empty combo box would throw, so the first id is selected
    ' only when at least one joystick was listed.
    If cboNumber.Items.Count > 0 Then
      cboNumber.SelectedIndex = 0
    End If

  End Sub

  Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
    Me.Close()
  End Sub

  Private Sub cboNumber_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboNumber.SelectedIndexChanged

    If cboNumber.SelectedIndex < 0 Then Return

  End Sub

  ''' <summary>
  ''' joystickID is not checked, so a move from any joystick repaints the panels. With DeadZone 10,
  ''' x = -25 highlights left and resets right, x = 25 does the reverse, and x = 5 resets both.
  ''' </summary>
  Public Sub JoystickMove(ByVal joystickID As Integer, ByVal x As Integer, ByVal y As Integer, ByVal z As Integer)

    If (x < -m_ajs.DeadZone) Then
      panelLeft.BackColor = m_SelectedColor
      panelRight.BackColor = m_BackColor
    ElseIf (x > m_ajs.DeadZone) Then
      panelLeft.BackColor = m_BackColor
      panelRight.BackColor = m_SelectedColor
    Else
      panelLeft.BackColor = m_BackColor
      panelRight.BackColor = m_BackColor
    End If

    If (y < -m_ajs.DeadZone) Then
      panelUp.BackColor = m_SelectedColor
      panelDown.BackColor = m_BackColor
    ElseIf (y > m_ajs.DeadZone) Then
      panelUp.BackColor = m_BackColor
      panelDown.BackColor = m_SelectedColor
    Else
      panelUp.BackColor = m_BackColor
      panelDown.BackColor = m_BackColor
    End If

    ' Unlike the other axes, the idle state puts the ring back to the dark system colour instead
    ' of m_BackColor.
    If (z < -m_ajs.DeadZone) Then
      panelMiddle.BackColor = m_SelectedColor
      panelRing.BackColor = System.Drawing.SystemColors.ControlDarkDark
    ElseIf (z > m_ajs.DeadZone) Then
      panelMiddle.BackColor = m_BackColor
      panelRing.BackColor = m_SelectedColor
    Else
      panelMiddle.BackColor = m_BackColor
      panelRing.BackColor = System.Drawing.SystemColors.ControlDarkDark
    End If

  End Sub

End Class
