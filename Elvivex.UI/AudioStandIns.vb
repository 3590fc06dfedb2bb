' Stands in for the sound devices of live audio: the sound card that plays a camera's audio
' stream, the microphone that talks back to a camera through the server, and the Infinova
' camera's own talk-back library. None of them can be had here; each keeps only its state.

''' <summary>Plays the live audio of one camera of a server (stand-in: plays nothing).</summary>
Public Class DataStreamingControlAudio
    ''' <summary>The sound output; its queue holds the blocks not yet played.</summary>
    Public Class AudioPlayer
        Public ReadOnly Property QueueCount() As Integer
            Get
                Return 0
            End Get
        End Property
    End Class

    Public m_Player As AudioPlayer

    Public Sub New(ByVal lsi As LocalServerItem, ByVal iCameraID As Integer)
    End Sub

    Public Sub Start()
        m_Player = New AudioPlayer
    End Sub

    Public Sub Close()
        m_Player = Nothing
    End Sub
End Class

''' <summary>Talk-back to an Infinova camera through its own library (stand-in: sends nothing).</summary>
Public Class Infinova2WayAudioCtrl
    Public Sub StartLiveAudio(ByVal strCameraIP As String, ByVal iPort As Integer)
    End Sub

    Public Sub StopLiveAudio()
    End Sub
End Class

Namespace Global.Elvivex.LIB.TwoWayAudio

    ''' <summary>
    ''' Talk-back through the server: captures the microphone and sends it to a camera
    ''' (stand-in: no microphone is captured, so capture never starts).
    ''' </summary>
    Public Class A2WControl
        Public ReadOnly Property bCaptureStarted() As Boolean
            Get
                Return False
            End Get
        End Property

        Public Sub New(ByVal strIP As String, ByVal iPort As Integer, ByVal strUser As String, ByVal strPassword As String, ByVal iCameraID As Integer,
                       ByVal lUID As Long, ByVal iSampleRate As Integer, ByVal bServerSide As Boolean, ByVal objIn As Object, ByVal objOut As Object)
        End Sub

        Public Sub A2WStart()
        End Sub

        Public Sub A2WStop()
        End Sub

        ''' <summary>Moves the server's answers received since the last call into queue.</summary>
        Public Sub CheckResponseQueue(ByVal queue As Queue(Of A2W_Response))
        End Sub

        Public Sub Close()
        End Sub
    End Class

    ''' <summary>An answer of the server to the talk-back.</summary>
    Public Class A2W_Response
        Public ReponseMessage As String
    End Class

End Namespace
