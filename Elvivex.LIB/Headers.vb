''' <summary>
''' What every request on the command channel carries: who asks, which command, and the
''' command's payload object (see VISerialization for the frame around it).
''' </summary>
<Serializable()> _
Public Class ClientRequestHeader
    Public Property ClientType As VITypes.ClientType
    Public Property CommandCode As VITypes.CommandCodes
    Public Property UserName As String = String.Empty
    Public Property Password As String = String.Empty
    Public Property UID As Long
    Public Property Payload As Object
End Class

''' <summary>
''' General parameters of a command whose payload is a few numbers and strings.
''' </summary>
<Serializable()> _
Public Class CommonCMDHeader
    Public Property intParameter1 As Integer
    Public Property IntParameter2 As Integer
    Public Property IntParameter3 As Integer
    Public Property StrParameter1 As String = String.Empty
    Public Property StrParameter2 As String = String.Empty
    Public Property StrParameter3 As String = String.Empty
End Class

''' <summary>
''' Payload of a RequestStream command: the cameras whose live video the client wants.
''' </summary>
<Serializable()> _
Public Class DataRequestHeader
    Public Property StreamingMode As VITypes.StreamingMode
    Public Property CameraList As Integer()
    Public Property Use2ndStream As Boolean
End Class
