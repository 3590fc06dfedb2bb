' Loads joystick settings from the configuration store, applies them to the attached joysticks and
' passes joystick input on to listeners as events. InitializeJoysticks must run first. It calls
' LoadJoystick to fill the sensitivity, invert, deadzone, prefix, suffix and button fields, then
' creates the handler, enumerates the devices and activates each one. GetJoystick and
' CloseJoysticks depend on the handler and the joystick count that this setup records. Changes
' made through the properties reach the store only when SaveJoystick runs, and reach a device only
' on its next activation.
Imports System.Math
Imports AxisJoystickModuleLib
Imports System.IO

Partial Public Class AxisJoystickSupport
    ''' <summary>
    ''' Stays Nothing until InitializeJoysticks creates it, so calling GetJoystick before then
    ''' throws a NullReferenceException.
    ''' </summary>
    Dim m_ajhHandler As AxisJoystickModuleLib.AxisJoystickHandler
    ''' <summary>
    ''' Bounds the loop in CloseJoysticks. InitializeJoysticks sets it from the enumeration result,
    ''' and the Count setter can overwrite it later.
    ''' </summary>
    Dim m_iActiveJoysticks As Integer
    Dim m_strUrl As String
    Dim m_strPass As String
    Dim m_strUser As String

    ''' <summary>
    ''' Raised only from JoystickMove, which passes its arguments through unchanged.
    ''' </summary>
    Public Event JoystickMoveEvent(ByVal joystickID As Integer, ByVal x As Integer, ByVal y As Integer, ByVal z As Integer)
    Public Event JoystickButtonEvent(ByVal iJoystickID As Integer, ByVal iButtonIndex As Integer)
    Public Event JoystickButtonUpEvent(ByVal iJoystickID As Integer, ByVal iButtonIndex As Integer)

    ''' <summary>
    ''' Set by LoadJoystick and the properties, and read by ActivateJoystick and SaveJoystick. Each
    ''' sensitivity and invert pair belongs to one axis: pan to X, tilt to Y and zoom to Z.
    ''' </summary>
    Dim m_iPan As Integer
    Dim m_iTilt As Integer
    Dim m_iZoom As Integer
    Dim m_bPanInvert As Boolean
    Dim m_bTiltInvert As Boolean
    Dim m_bZoomInvert As Boolean
    ''' <summary>
    ''' SetConfiguration applies this one value to every axis, so X, Y and Z always share the same
    ''' deadzone.
    ''' </summary>
    Dim m_iDeadzone As Integer
    Dim m_strPrefix As String
    Dim m_strSuffix As String
    ''' <summary>
    ''' Holds the raw configured text for each button. LoadJoystick turns a missing key into
    ''' String.Empty, so these fields are never Nothing after a load.
    ''' </summary>
    Dim m_strButton1 As String
    Dim m_strButton2 As String
    Dim m_strButton3 As String
    Dim m_strButton4 As String
    Dim m_strButton5 As String
    Dim m_strButton6 As String
    Dim m_strButton7 As String
    Dim m_strButton8 As String
    Dim m_strButton9 As String
    Dim m_strButton10 As String

    ''' <summary>
    ''' Setting this does not enumerate or close any device. It only changes how many indices
    ''' CloseJoysticks walks over.
    ''' </summary>
    Public Property Count() As Integer
        Get
            Return m_iActiveJoysticks
        End Get
        Set(ByVal Value As Integer)
            m_iActiveJoysticks = Value
        End Set
    End Property
    Public Property User() As String
        Get
            Return m_strUser
        End Get
        Set(ByVal Value As String)
            m_strUser = Value
        End Set
    End Property
    Public Property Pass() As String
        Get
            Return m_strPass
        End Get
        Set(ByVal Value As String)
            m_strPass = Value
        End Set
    End Property
    Public Property PanSensitivity() As Integer
        Get
            Return m_iPan
        End Get
        Set(ByVal Value As Integer)
            m_iPan = Value
        End Set
    End Property
    Public Property TiltSensitivity() As Integer
        Get
            Return m_iTilt
        End Get
        Set(ByVal Value As Integer)
            m_iTilt = Value
        End Set
    End Property
    Public Property ZoomSensitivity() As Integer
        Get
            Return m_iZoom
        End Get
        Set(ByVal Value As Integer)
            m_iZoom = Value
        End Set
    End Property
    Public Property PanInvert() As Boolean
        Get
            Return m_bPanInvert
        End Get
        Set(ByVal Value As Boolean)
            m_bPanInvert = Value
        End Set
    End Property
    Public Property TiltInvert() As Boolean
        Get
            Return m_bTiltInvert
        End Get
        Set(ByVal Value As Boolean)
            m_bTiltInvert = Value
        End Set
    End Property
    Public Property ZoomInvert() As Boolean
        Get
            Return m_bZoomInvert
        End Get
        Set(ByVal Value As Boolean)
            m_bZoomInvert = Value
        End Set
    End Property
    Public Property DeadZone() As Integer
        Get
            Return m_iDeadzone
        End Get
        Set(ByVal Value As Integer)
            m_iDeadzone = Value
        End Set
    End Property
    Public Property Prefix() As String
        Get
            Return m_strPrefix
        End Get
        Set(ByVal Value As String)
            m_strPrefix = Value
        End Set
    End Property
    Public Property Suffix() As String
        Get
            Return m_strSuffix
        End Get
        Set(ByVal Value As String)
            m_strSuffix = Value
        End Set
    End Property
    Public Property Button1() As String
        Get
            Return m_strButton1
        End Get
        Set(ByVal Value As String)
            m_strButton1 = Value
        End Set
    End Property
    Public Property Button2() As String
        Get
            Return m_strButton2
        End Get
        Set(ByVal Value As String)
            m_strButton2 = Value
        End Set
    End Property
    Public Property Button3() As String
        Get
            Return m_strButton3
        End Get
        Set(ByVal Value As String)
            m_strButton3 = Value
        End Set
    End Property
    Public Property Button4() As String
        Get
            Return m_strButton4
        End Get
        Set(ByVal Value As String)
            m_strButton4 = Value
        End Set
    End Property
    Public Property Button5() As String
        Get
            Return m_strButton5
        End Get
        Set(ByVal Value As String)
            m_strButton5 = Value
        End Set
    End Property
    Public Property Button6() As String
        Get
            Return m_strButton6
        End Get
        Set(ByVal Value As String)
            m_strButton6 = Value
        End Set
    End Property
    Public Property Button7() As String
        Get
            Return m_strButton7
        End Get
        Set(ByVal Value As String)
            m_strButton7 = Value
        End Set
    End Property
    Public Property Button8() As String
        Get
            Return m_strButton8
        End Get
        Set(ByVal Value As String)
            m_strButton8 = Value
        End Set
    End Property
    Public Property Button9() As String
        Get
            Return m_strButton9
        End Get
        Set(ByVal Value As String)
            m_strButton9 = Value
        End Set
    End Property
    Public Property Button10() As String
        Get
            Return m_strButton10
        End Get
        Set(ByVal Value As String)
            m_strButton10 = Value
        End Set
    End Property
    ''' <summary>
    ''' Passes the index straight to the handler, so an index's range and its result on a bad index
    ''' are whatever the handler does.
    ''' </summary>
    Public Function GetJoystick(ByVal iIndex As Integer) As AxisJoystick

        Dim ajRetVal As AxisJoystick = Nothing


        ajRetVal = m_ajhHandler.GetJoystick(iIndex)


        Return ajRetVal

    End Function

    ''' <summary>
    ''' Configuration is loaded before the handler exists, so the fields already hold the values
    ''' ActivateJoystick will apply. Calling this a second time replaces the handler without closing
    ''' the joysticks of the first one.
    ''' </summary>
    Public Sub InitializeJoysticks()
        LoadJoystick()

        m_ajhHandler = New AxisJoystickHandler()
        ' The returned count is stored so CloseJoysticks can later visit indices 0 through count
        ' minus 1. A count of 0 skips the loop, and nothing is activated.
        Dim iActiveJoysticks As Integer = m_ajhHandler.EnumerateJoysticks()

        m_iActiveJoysticks = iActiveJoysticks
        Dim iJoystickID As Integer
        For iJoystickID = 0 To (iActiveJoysticks - 1)
            Dim ajJoystick As AxisJoystick
            ajJoystick = m_ajhHandler.GetJoystick(iJoystickID)
            ' The settings are pushed before Activate is called on the device. ActivateJoystick
            ' configures the handler's joystick at index 0, whichever Id is passed in.
            ActivateJoystick(ajJoystick.Id)
            ajJoystick.Activate()
        Next

    End Sub
    ''' <summary>
    ''' The Try wraps the whole loop, so the first exception ends it silently and the remaining
    ''' joysticks are neither deactivated nor closed. For example, if InitializeJoysticks never ran,
    ''' the null handler throws on the first iteration.
    ''' </summary>
    Public Sub CloseJoysticks()
        Dim ajJoystick As AxisJoystick
        Dim iJoystickID As Integer

        Try
            For iJoystickID = 0 To (m_iActiveJoysticks - 1)
                ajJoystick = m_ajhHandler.GetJoystick(iJoystickID)
                ' Each joystick is deactivated before it is closed, the reverse of the order
                ' InitializeJoysticks uses.
                ajJoystick.DeActivate()
                ajJoystick.Close()
            Next

        Catch Ex As Exception
            ' There has been an error 
        End Try

    End Sub
    ''' <summary>
    ''' Called with the axis positions and turns them into a JoystickMoveEvent with no scaling or
    ''' deadzone filtering in this class.
    ''' </summary>
    Public Sub JoystickMove(ByVal joystickID As Integer, ByVal x As Integer, ByVal y As Integer, ByVal z As Integer)
        RaiseEvent JoystickMoveEvent(joystickID, x, y, z)
    End Sub
    ''' <summary>
    ''' The Select Case takes no action for any index, so every button press, including index 1,
    ''' goes straight to JoystickButtonEvent.
    ''' </summary>
    Public Sub JoystickButton(ByVal iJoystickID As Integer, ByVal iButtonIndex As Integer)

        Select Case iButtonIndex
            Case 1
        End Select

        RaiseEvent JoystickButtonEvent(iJoystickID, iButtonIndex)

    End Sub
    Public Sub JoystickButtonUp(ByVal iJoystickID As Integer, ByVal iButtonIndex As Integer)
        ' The loaded axis settings are applied again before listeners hear about the release. A
        ' handler of JoystickButtonUpEvent therefore sees the device already set to the current
        ' field values.
        ActivateJoystick(iJoystickID)
        RaiseEvent JoystickButtonUpEvent(iJoystickID, iButtonIndex)
    End Sub
    ''' <summary>
    ''' Load joystick configurations from config file
    ''' </summary>
    Public Sub LoadJoystick()

        Dim strValue As String

        ' A value that is missing or empty falls back to DefaultSensitivity. Other text goes
        ' through Val, which reads leading digits and ignores the rest. For example, "3x" gives 3,
        ' while a lone space is not empty and gives 0 rather than the default.
        strValue = Elvivex.LIB.VIConfig.VIGetConfigureValue("JoystickPanSensitivity")
        If strValue Is Nothing Then
            strValue = DefaultSensitivity.ToString
        End If
        If strValue = String.Empty Then
            strValue = DefaultSensitivity.ToString
        End If
        ' Val returns a Double, and assigning it to an Integer rounds to the nearest even integer
        ' on a tie. For example, "2.5" stores 2 and "3.5" stores 4.
        m_iPan = Val(strValue)

        ' A missing key becomes "0", so the flag ends up False rather than keeping a value from an
        ' earlier load.
        strValue = Elvivex.LIB.VIConfig.VIGetConfigureValue("JoystickPanInvert")
        If strValue Is Nothing Then
            strValue = "0"
        End If
        ' A value of 1 or more sets the flag to True and a value below 1 resets it to False on
        ' reload. An empty string gives Val 0 and counts
        ' as not inverted.
        If Val(strValue) >= 1 Then
            m_bPanInvert = True
        Else
            m_bPanInvert = False
        End If

        ' Tilt follows the same fallback and rounding rules as pan.
        strValue = Elvivex.LIB.VIConfig.VIGetConfigureValue("JoystickTiltSensitivity")
        If strValue Is Nothing Then
            strValue = DefaultSensitivity.ToString
        End If
        If strValue = String.Empty Then
            strValue = DefaultSensitivity.ToString
        End If
        m_iTilt = Val(strValue)

        strValue = Elvivex.LIB.VIConfig.VIGetConfigureValue("JoystickTiltInvert")
        If strValue Is Nothing Then
            strValue = "0"
        End If
        If Val(strValue) >= 1 Then
            m_bTiltInvert = True
        Else
            m_bTiltInvert = False
        End If


        ' Zoom follows the same fallback and rounding rules as pan.
        strValue = Elvivex.LIB.VIConfig.VIGetConfigureValue("JoystickZoomSensitivity")
        If strValue Is Nothing Then
            strValue = DefaultSensitivity.ToString
        End If
        If strValue = String.Empty Then
            strValue = DefaultSensitivity.ToString
        End If
        m_iZoom = Val(strValue)

        strValue = Elvivex.LIB.VIConfig.VIGetConfigureValue("JoystickZoomInvert")
        If strValue Is Nothing Then
            strValue = "0"
        End If
        If Val(strValue) >= 1 Then
            m_bZoomInvert = True
        Else
            m_bZoomInvert = False
        End If

        ' Prefix and suffix are stored as text without parsing. Only a missing or empty value is
        ' replaced by its default.
        strValue = Elvivex.LIB.VIConfig.VIGetConfigureValue("JoystickPrefix")
        If strValue Is Nothing Then
            strValue = DefaultPrefix
        End If
        If strValue = String.Empty Then
            strValue = DefaultPrefix
        End If
        m_strPrefix = strValue

        strValue = Elvivex.LIB.VIConfig.VIGetConfigureValue("JoystickSuffix")
        If strValue Is Nothing Then
            strValue = DefaultSuffix
        End If
        If strValue = String.Empty Then
            strValue = DefaultSuffix
        End If
        m_strSuffix = strValue

        ' Uses the same Val parsing as the sensitivities. With nothing configured, the deadzone
        ' becomes DefaultDeadzone, 25.
        strValue = Elvivex.LIB.VIConfig.VIGetConfigureValue("JoystickDeadzone")
        If strValue Is Nothing Then
            strValue = DefaultDeadzone.ToString
        End If
        If strValue = String.Empty Then
            strValue = DefaultDeadzone.ToString
        End If
        m_iDeadzone = Val(strValue)


        ' Unlike the other settings, button values have no default. An empty stored value stays
        ' empty, and a missing one becomes empty.
        strValue = Elvivex.LIB.VIConfig.VIGetConfigureValue("JoystickButton1")
        If strValue Is Nothing Then
            strValue = String.Empty
        End If

        m_strButton1 = strValue


        strValue = Elvivex.LIB.VIConfig.VIGetConfigureValue("JoystickButton2")
        If strValue Is Nothing Then
            strValue = String.Empty
        End If

        m_strButton2 = strValue


        strValue = Elvivex.LIB.VIConfig.VIGetConfigureValue("JoystickButton3")
        If strValue Is Nothing Then
            strValue = String.Empty
        End If

        m_strButton3 = strValue


        strValue = Elvivex.LIB.VIConfig.VIGetConfigureValue("JoystickButton4")
        If strValue Is Nothing Then
            strValue = String.Empty
        End If

        m_strButton4 = strValue


        strValue = Elvivex.LIB.VIConfig.VIGetConfigureValue("JoystickButton5")
        If strValue Is Nothing Then
            strValue = String.Empty
        End If

        m_strButton5 = strValue


        strValue = Elvivex.LIB.VIConfig.VIGetConfigureValue("JoystickButton6")
        If strValue Is Nothing Then
            strValue = String.Empty
        End If
        m_strButton6 = strValue


        strValue = Elvivex.LIB.VIConfig.VIGetConfigureValue("JoystickButton7")
        If strValue Is Nothing Then
            strValue = String.Empty
        End If
        m_strButton7 = strValue


        strValue = Elvivex.LIB.VIConfig.VIGetConfigureValue("JoystickButton8")
        If strValue Is Nothing Then
            strValue = String.Empty
        End If
        m_strButton8 = strValue


        strValue = Elvivex.LIB.VIConfig.VIGetConfigureValue("JoystickButton9")
        If strValue Is Nothing Then
            strValue = String.Empty
        End If
        m_strButton9 = strValue


        strValue = Elvivex.LIB.VIConfig.VIGetConfigureValue("JoystickButton10")
        If strValue Is Nothing Then
            strValue = String.Empty
        End If
        m_strButton10 = strValue


    End Sub
    ''' <summary>
    ''' Writes every field back under the keys LoadJoystick reads, so a save followed by a load
    ''' returns the same values. The exceptions are the numeric fields, which come back through Val
    ''' and Integer conversion.
    ''' </summary>
    Public Sub SaveJoystick()

        Elvivex.LIB.VIConfig.VISetConfigureValue("JoystickPanSensitivity", m_iPan.ToString)
        ' IIf returns an Object, hence the ToString. True is written as "1", which LoadJoystick
        ' reads back as True because Val("1") is at least 1.
        Elvivex.LIB.VIConfig.VISetConfigureValue("JoystickPanInvert", IIf(m_bPanInvert, "1", "0").ToString)
        Elvivex.LIB.VIConfig.VISetConfigureValue("JoystickTiltSensitivity", m_iTilt.ToString)
        Elvivex.LIB.VIConfig.VISetConfigureValue("JoystickTiltInvert", IIf(m_bTiltInvert, "1", "0").ToString)
        Elvivex.LIB.VIConfig.VISetConfigureValue("JoystickZoomSensitivity", m_iZoom.ToString)
        Elvivex.LIB.VIConfig.VISetConfigureValue("JoystickZoomInvert", IIf(m_bZoomInvert, "1", "0").ToString)
        Elvivex.LIB.VIConfig.VISetConfigureValue("JoystickDeadzone", m_iDeadzone.ToString)
        Elvivex.LIB.VIConfig.VISetConfigureValue("JoystickPrefix", m_strPrefix)
        Elvivex.LIB.VIConfig.VISetConfigureValue("JoystickSuffix", m_strSuffix)
        Elvivex.LIB.VIConfig.VISetConfigureValue("JoystickButton1", m_strButton1)
        Elvivex.LIB.VIConfig.VISetConfigureValue("JoystickButton2", m_strButton2)
        Elvivex.LIB.VIConfig.VISetConfigureValue("JoystickButton3", m_strButton3)
        Elvivex.LIB.VIConfig.VISetConfigureValue("JoystickButton4", m_strButton4)
        Elvivex.LIB.VIConfig.VISetConfigureValue("JoystickButton5", m_strButton5)
        Elvivex.LIB.VIConfig.VISetConfigureValue("JoystickButton6", m_strButton6)
        Elvivex.LIB.VIConfig.VISetConfigureValue("JoystickButton7", m_strButton7)
        Elvivex.LIB.VIConfig.VISetConfigureValue("JoystickButton8", m_strButton8)
        Elvivex.LIB.VIConfig.VISetConfigureValue("JoystickButton9", m_strButton9)
        Elvivex.LIB.VIConfig.VISetConfigureValue("JoystickButton10", m_strButton10)

    End Sub
    ''' <summary>
    ''' ActivateJoystick passes each axis's invert flag as bInt and the integer sensitivity widened
    ''' to Single. The configuration always goes to the handler's joystick at index 0.
    ''' </summary>
    Private Sub SetConfiguration(ByVal theAxis As AxisJoystickModuleLib.JOYSTICK_AXIS, ByVal iSensitivity As Single, ByVal bInt As Boolean)
        ' Returns without doing anything if the handler was never created, or if there is no
        ' joystick at index 0.
        If Me.m_ajhHandler Is Nothing Then Exit Sub
        Dim ajJoystick As AxisJoystick
        ajJoystick = Me.m_ajhHandler.GetJoystick(0)
        If ajJoystick Is Nothing Then Exit Sub

        Dim icurrentDeadzone As Integer
        Dim iCurrentSensitivity As Single
        Dim bCurrentLinear As Boolean
        Dim iMinRange As Integer
        Dim iMaxRange As Integer
        Dim iCenter As Single

        ' Reads the axis's current settings first, because the write below needs the existing
        ' minimum and maximum range.
        ajJoystick.GetConfiguration(theAxis _
            , icurrentDeadzone _
            , iMinRange _
            , iMaxRange _
            , iCenter _
            , iCurrentSensitivity _
            , bCurrentLinear)


        ' The minimum and maximum range are passed back exactly as they were read, so the device
        ' range stays the same. The deadzone always comes from m_iDeadzone, not from the value
        ' just read.
        ajJoystick.SetConfiguration(theAxis _
            , m_iDeadzone _
            , iMinRange _
            , iMaxRange _
            , iSensitivity _
            , iCurrentSensitivity _
            , bInt)


    End Sub

    ''' <summary>
    ''' Gives the joystick the loaded sensitivity and direction of each axis.
    ''' </summary>
    Private Sub ActivateJoystick(ByVal iJoystickID As Integer)
        ' Configures the axes in the order X, Y, Z. Each call does its own read and write, so if
        ' one axis's read or write fails, the axes after it keep their previous settings.
        SetConfiguration(AxisJoystickModuleLib.JOYSTICK_AXIS.JOYSTICK_AXIS_X, m_iPan, m_bPanInvert)
        SetConfiguration(AxisJoystickModuleLib.JOYSTICK_AXIS.JOYSTICK_AXIS_Y, m_iTilt, m_bTiltInvert)
        SetConfiguration(AxisJoystickModuleLib.JOYSTICK_AXIS.JOYSTICK_AXIS_Z, m_iZoom, m_bZoomInvert)
    End Sub

    ''' <summary>
    ''' These are the fallbacks LoadJoystick uses when a key is missing or empty. Button keys have
    ''' no fallback here.
    ''' </summary>
    Const DefaultSensitivity As Integer = 1
    Const DefaultDeadzone As Integer = 25
    Const DefaultPrefix As String = "http://"
    Const DefaultSuffix As String = "/axis-cgi/com/ptz.cgi"
End Class
