''' <summary>
''' How this client reaches the recording system, and the capture board channels of this
''' machine.
''' </summary>
Public Module Board

    ''' <summary>
    ''' True when the client talks to the recording service over the command channel; False when
    ''' it works on the database and the capture board of this machine directly.
    ''' </summary>
    Public ServiceVersion As Boolean = True

    ''' <summary>
    ''' True when the recording server runs as a desktop application on this machine, which
    ''' gives every local user the administrator's rights.
    ''' </summary>
    Public WinAppSevrerVersion As Boolean = False

    Private ReadOnly m_Channels As New Dictionary(Of Integer, VIStream)

    ''' <summary>
    ''' The board channel an analog camera is wired to (by its camera number); Nothing for an IP
    ''' camera, which has none.
    ''' </summary>
    Public Function GetStream(ByVal cam As Camera) As VIStream
        If cam Is Nothing OrElse cam.IsIPCamera Then Return Nothing
        SyncLock m_Channels
            Dim s As VIStream = Nothing
            If Not m_Channels.TryGetValue(cam.CameraNumber, s) Then
                s = New VIStream
                m_Channels(cam.CameraNumber) = s
            End If
            Return s
        End SyncLock
    End Function

End Module
