''' <summary>
''' The EventItem class is used to hold "connected server  events" info.
''' </summary>
''' <remarks></remarks>
Public Class EventItem

#Region " Members "
    ''' <summary>
    ''' Name of Event.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private m_strEventName As String

    ''' <summary>
    ''' Name of server.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private m_strServerName As String

    ''' <summary>
    ''' Type of Event.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private m_strEventType As String

#End Region

#Region " Constructor "


#End Region

#Region " Properties "
    Public Property EventName() As String
        Get
            Return m_strEventName
        End Get
        Set(ByVal value As String)
            m_strEventName = value
        End Set
    End Property

    Public Property ServerName() As String
        Get
            Return m_strServerName
        End Get
        Set(ByVal value As String)
            m_strServerName = value
        End Set
    End Property

    Public Property EventType() As String
        Get
            Return m_strEventType
        End Get
        Set(ByVal value As String)
            m_strEventType = value
        End Set
    End Property

#End Region

End Class
