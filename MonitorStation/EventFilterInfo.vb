' Holds one on/off flag for each kind of server event and answers whether a given event type is
' enabled. Constructing an instance reloads the last saved flags from configuration under the key
' "EventFilterInfo". A field is replaced only when a stored object is found, so otherwise every
' flag stays at its default of True. Save serializes the whole object back under the same key, so
' the next instance picks up the changes. IsEventEnabled maps each event type to its flag and
' treats event types that have no flag as enabled.
Imports Elvivex.LIB
''' <summary>
''' Save stores the instance as a serialized byte array, so the class must be serializable.
''' </summary>
<Serializable()> _
Public Class EventFilterInfo

    ''' <summary>
    ''' Every flag defaults to True, so with no saved settings all events count as enabled.
    ''' </summary>
    Private m_AccessAlarm As Boolean = True
    Private m_AudioAlert As Boolean = True
    Private m_CameraDown As Boolean = True
    Private m_CameraRestored As Boolean = True
    Private m_CameraMotion As Boolean = True
    Private m_DBDown As Boolean = True
    Private m_DBRestored As Boolean = True
    Private m_DIOEvent As Boolean = True
    Private m_LiveWindow As Boolean = True
    Private m_LPRAcknowledge As Boolean = True
    Private m_LPRAlarm As Boolean = True
    Private m_LPREvent As Boolean = True
    Private m_MessageAlert As Boolean = True
    Private m_SwitchToCamera As Boolean = True
    Private m_SwitchToLayout As Boolean = True
    Private m_WriterError As Boolean = True

    ''' <summary>
    ''' Copies each flag from the stored instance onto this one, because a constructor cannot hand
    ''' back a different object. A Nothing result leaves the defaults.
    ''' </summary>
    Private Sub Load()
        Try
            Dim cfi As EventFilterInfo = DirectCast(VIConfig.VIGetSerializedObject("EventFilterInfo"), EventFilterInfo)
            If Not cfi Is Nothing Then
                Me.m_AccessAlarm = cfi.AccessAlarm
                Me.m_AudioAlert = cfi.AudioAlert
                Me.m_CameraDown = cfi.CameraDown
                Me.m_CameraMotion = cfi.CameraMotion
                Me.m_CameraRestored = cfi.CameraRestored
                Me.m_DBDown = cfi.DBDown
                Me.m_DBRestored = cfi.DBRestored
                Me.m_DIOEvent = cfi.DIOEvent
                Me.m_LiveWindow = cfi.LiveWindow
                Me.m_LPRAcknowledge = cfi.LPRAcknowledge
                Me.m_LPRAlarm = cfi.LPRAlarm
                Me.m_LPREvent = cfi.LPREvent
                Me.m_MessageAlert = cfi.MessageAlert
                Me.m_SwitchToCamera = cfi.SwitchToCamera
                Me.m_SwitchToLayout = cfi.SwitchToLayout
                Me.m_WriterError = cfi.WriterError
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes under the same key that Load reads. Nothing is cached, so each new instance reads the
    ''' configuration again and sees this save.
    ''' </summary>
    Public Sub Save()
        Dim bytes As Byte() = VISerialization.SerializeToArray(Me)
        VIConfig.VISetConfigureValue("EventFilterInfo", bytes)
    End Sub

    ''' <summary>
    ''' Each property only reads or writes its field. A change stays in memory until Save is called.
    ''' </summary>
    Public Property AccessAlarm() As Boolean
        Get
            Return Me.m_AccessAlarm
        End Get
        Set(ByVal value As Boolean)
            Me.m_AccessAlarm = value
        End Set
    End Property

    Public Property AudioAlert() As Boolean
        Get
            Return Me.m_AudioAlert
        End Get
        Set(ByVal value As Boolean)
            Me.m_AudioAlert = value
        End Set
    End Property

    ''' <summary>
    ''' Checked for CameraDisconnected events in IsEventEnabled.
    ''' </summary>
    Public Property CameraDown() As Boolean
        Get
            Return Me.m_CameraDown
        End Get
        Set(ByVal value As Boolean)
            Me.m_CameraDown = value
        End Set
    End Property

    Public Property CameraMotion() As Boolean
        Get
            Return Me.m_CameraMotion
        End Get
        Set(ByVal value As Boolean)
            Me.m_CameraMotion = value
        End Set
    End Property

    Public Property CameraRestored() As Boolean
        Get
            Return Me.m_CameraRestored
        End Get
        Set(ByVal value As Boolean)
            Me.m_CameraRestored = value
        End Set
    End Property

    Public Property DBDown() As Boolean
        Get
            Return Me.m_DBDown
        End Get
        Set(ByVal value As Boolean)
            Me.m_DBDown = value
        End Set
    End Property

    Public Property DBRestored() As Boolean
        Get
            Return Me.m_DBRestored
        End Get
        Set(ByVal value As Boolean)
            Me.m_DBRestored = value
        End Set
    End Property

    Public Property DIOEvent() As Boolean
        Get
            Return Me.m_DIOEvent
        End Get
        Set(ByVal value As Boolean)
            Me.m_DIOEvent = value
        End Set
    End Property

    Public Property LiveWindow() As Boolean
        Get
            Return Me.m_LiveWindow
        End Get
        Set(ByVal value As Boolean)
            Me.m_LiveWindow = value
        End Set
    End Property

    ''' <summary>
    ''' Checked for LPRAlarmAck events, while LPRAlarm below is checked for LPRAlarmEvent.
    ''' </summary>
    Public Property LPRAcknowledge() As Boolean
        Get
            Return Me.m_LPRAcknowledge
        End Get
        Set(ByVal value As Boolean)
            Me.m_LPRAcknowledge = value
        End Set
    End Property

    Public Property LPRAlarm() As Boolean
        Get
            Return Me.m_LPRAlarm
        End Get
        Set(ByVal value As Boolean)
            Me.m_LPRAlarm = value
        End Set
    End Property

    Public Property LPREvent() As Boolean
        Get
            Return Me.m_LPREvent
        End Get
        Set(ByVal value As Boolean)
            Me.m_LPREvent = value
        End Set
    End Property

    Public Property MessageAlert() As Boolean
        Get
            Return Me.m_MessageAlert
        End Get
        Set(ByVal value As Boolean)
            Me.m_MessageAlert = value
        End Set
    End Property

    Public Property SwitchToCamera() As Boolean
        Get
            Return Me.m_SwitchToCamera
        End Get
        Set(ByVal value As Boolean)
            Me.m_SwitchToCamera = value
        End Set
    End Property

    Public Property SwitchToLayout() As Boolean
        Get
            Return Me.m_SwitchToLayout
        End Get
        Set(ByVal value As Boolean)
            Me.m_SwitchToLayout = value
        End Set
    End Property


    ''' <summary>
    ''' Checked for WriterDrive events in IsEventEnabled.
    ''' </summary>
    Public Property WriterError() As Boolean
        Get
            Return Me.m_WriterError
        End Get
        Set(ByVal value As Boolean)
            Me.m_WriterError = value
        End Set
    End Property

    ''' <summary>
    ''' Calls Load, so any new instance reflects the saved settings rather than only the defaults.
    ''' </summary>
    Public Sub New()
        Load()
    End Sub

    ''' <summary>
    ''' Returns the stored flag for the event type. For example, if CameraDown was saved as False, a
    ''' CameraDisconnected event returns False, while CameraRestored still returns its own flag.
    ''' </summary>
    Public Function IsEventEnabled(ByVal EventType As ServerEventItem.EventType) As Boolean
        Select Case EventType
            Case ServerEventItem.EventType.AccessAlarm
                Return Me.m_AccessAlarm
            Case ServerEventItem.EventType.Audio_Alert
                Return Me.m_AudioAlert
            Case ServerEventItem.EventType.CameraDisconnected
                Return Me.m_CameraDown
            Case ServerEventItem.EventType.CameraMotion
                Return Me.m_CameraMotion
            Case ServerEventItem.EventType.CameraRestored
                Return Me.m_CameraRestored
            Case ServerEventItem.EventType.DB_Down
                Return Me.m_DBDown
            Case ServerEventItem.EventType.DB_Restored
                Return Me.m_DBRestored
            Case ServerEventItem.EventType.DigitalIO
                Return Me.m_DIOEvent
            Case ServerEventItem.EventType.Live_Window
                Return Me.m_LiveWindow
            Case ServerEventItem.EventType.LPRAlarmAck
                Return Me.m_LPRAcknowledge
            Case ServerEventItem.EventType.LPRAlarmEvent
                Return Me.m_LPRAlarm
            Case ServerEventItem.EventType.LPREvent
                Return Me.m_LPREvent
            Case ServerEventItem.EventType.Message_Alert
                Return Me.m_MessageAlert
            Case ServerEventItem.EventType.SwitchToCamera
                Return Me.m_SwitchToCamera
            Case ServerEventItem.EventType.SwitchToLayout
                Return Me.m_SwitchToLayout
            Case ServerEventItem.EventType.WriterDrive
                Return Me.m_WriterError
            ' An event type with no matching flag returns True, so it is never filtered out.
            Case Else
                Return True
        End Select

    End Function
End Class
