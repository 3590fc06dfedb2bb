' Stands in for AxisJoystickModuleLib, the driver of the Axis PTZ joystick. The device can't be had
' here, so the handler finds no joystick attached: EnumerateJoysticks gives 0, GetJoystick gives
' Nothing and no move or button is ever raised.
Namespace AxisJoystickModuleLib

    Public Enum JOYSTICK_AXIS
        JOYSTICK_AXIS_X = 0
        JOYSTICK_AXIS_Y = 1
        JOYSTICK_AXIS_Z = 2
    End Enum

    Public Interface IAxisJoystick
        Sub RunControlPanel(ByVal hwndParent As Long)
    End Interface

    ''' <summary>
    ''' One attached joystick with the range, centre, sensitivity, saturation and direction of each
    ''' axis.
    ''' </summary>
    Public Class AxisJoystick
        Implements IAxisJoystick

        Private ReadOnly m_Id As Integer
        Private Structure AxisSetting
            Dim Min As Integer, Max As Integer, Center As Integer
            Dim Sensitivity As Single, Saturation As Single, Reverse As Boolean
        End Structure
        Private ReadOnly m_Axes(2) As AxisSetting

        Friend Sub New(ByVal id As Integer)
            m_Id = id
        End Sub

        Public ReadOnly Property Id() As Integer
            Get
                Return m_Id
            End Get
        End Property

        ' Only an attached device is polled; no AxisJoystick is made without one.
        Public Sub Activate()
        End Sub

        Public Sub DeActivate()
        End Sub

        Public Sub Close()
        End Sub

        Public Sub GetConfiguration(ByVal axis As JOYSTICK_AXIS, ByRef min As Integer, ByRef max As Integer, ByRef center As Integer, ByRef sensitivity As Single, ByRef saturation As Single, ByRef reverse As Boolean)
            With m_Axes(axis)
                min = .Min : max = .Max : center = .Center
                sensitivity = .Sensitivity : saturation = .Saturation : reverse = .Reverse
            End With
        End Sub

        Public Sub SetConfiguration(ByVal axis As JOYSTICK_AXIS, ByVal min As Integer, ByVal max As Integer, ByVal center As Integer, ByVal sensitivity As Single, ByVal saturation As Single, ByVal reverse As Boolean)
            m_Axes(axis) = New AxisSetting With {.Min = min, .Max = max, .Center = center, .Sensitivity = sensitivity, .Saturation = saturation, .Reverse = reverse}
        End Sub

        Public Sub RunControlPanel(ByVal hwndParent As Long) Implements IAxisJoystick.RunControlPanel
            Throw New InvalidOperationException("The joystick's control panel comes with its driver, which is not installed.")
        End Sub
    End Class

    Public Class AxisJoystickHandler
        ''' <summary>
        ''' Counts the attached joysticks; none is attached here.
        ''' </summary>
        Public Function EnumerateJoysticks() As Integer
            Return 0
        End Function

        Public Function GetJoystick(ByVal index As Integer) As AxisJoystick
            Return Nothing
        End Function
    End Class

End Namespace
