Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>Kinds of packets on the synchronized playback data connection.</summary>
Public Enum PacketInfoType
    SP_Video = 1
    SP_FinishStreaming = 2
    SP_PT_ALLPackagesAreSent = 3
    SP_PT_FatalError = 4
    SP_DataConnectionError = 5
    SP_CommandConnectionError = 6
End Enum

Namespace VISPlayer

    Public Enum SPCommandRequestCode
        SetCameraLayout = 1
        Play = 2
        Pause = 3
        [Continue] = 4
        ChangeSpeed = 5
        AddFFBRequest = 6
        GetKeyFrame = 7
        [Stop] = 8
    End Enum

    Public Enum SPGenericEventType
        FatalError = 0
        DataConnectionError = 1
        CommandConnectionError = 2
        Finished = 3
        UserAction_CloseCamera = 4
        DestroyCamera = 5
        BothCameraNoVideoData = 6
        OtherCameraNoVideoData = 7
        ForwardSingleStep = 8
        ForwardDoubleStep = 9
        StopStep = 10
    End Enum

    ''' <summary>One camera of a request: from which time, and which file holds it.</summary>
    <Serializable()>
    Public Class SPCommandRequest_Camera
        Public CameraID As Integer
        Public StartTime As DateTime
        Public EndTime As DateTime
        Public FileName As String
        Public KeyFrameOnly As Boolean
    End Class

    ''' <summary>A command to the playback server.</summary>
    <Serializable()>
    Public Class SPCommandRequest
        Public CommandRequestCode As SPCommandRequestCode
        Public PlaySpeed As Single = 1
        Public RequestObject As Object
        Public CameraRequest As List(Of SPCommandRequest_Camera)
    End Class

    ''' <summary>Header of one video packet.</summary>
    <Serializable()>
    Public Class SPHeader_Video
        Public CameraID As Integer
        Public FrameIndex As Integer
        Public FrameTime As DateTime
        Public FrameWidth As Integer
        Public FrameHeight As Integer
        Public IsKey As Boolean
        Public StreamingMode As VITypes.StreamingMode = VITypes.StreamingMode.ClipPlayBack
        Public ByPassClientCaching As Boolean
    End Class

    ''' <summary>A recorded file of a camera and the time it covers.</summary>
    <Serializable()>
    Public Class SP_VideoFile
        Public FileName As String
        Public StartTime As DateTime
        Public EndTime As DateTime
    End Class

    ''' <summary>A recorded file with what its media header tells.</summary>
    <Serializable()>
    Public Class SP_VideoFileEx
        Inherits SP_VideoFile
        Public Width As Integer
        Public Height As Integer
        Public FrameRate As Double
        Public FrameInterval As Double
        Public TotalFrames As Integer
        Public GopSize As Integer
        Public VideoFcc As MediaShare.FourCCValue
        Public NumDelayedFrames As Integer
        Public bHasAudio As Boolean
        Public WaveFormat As MediaShare.WAVEFORMATEX
        Public TotalAudioSamples As Integer
        Public TotalDurationInMs As Integer

        Public Sub DeepCopyFromBase(ByVal b As SP_VideoFile)
            FileName = b.FileName
            StartTime = b.StartTime
            EndTime = b.EndTime
        End Sub
    End Class

    ''' <summary>A cached frame waiting to be shown.</summary>
    Public Class LoadingFrame
        Public CameraID As Integer
        Public buffer As Byte()
        Public bufferLen As Integer
        Public CaptureTime As DateTime
        Public IsKey As Boolean
        Public FrameWidth As Integer
        Public FrameHeight As Integer
        Public VideoFourCC As MediaShare.FourCCValue = MediaShare.FourCCValue.MJPG
    End Class

    ''' <summary>A frame as it came on a data stream.</summary>
    Public Class DataStreamingFrame
        Inherits LoadingFrame
    End Class

    ''' <summary>Collects playback debug lines and writes them to the temp folder on Flush.</summary>
    Public Module SPDebug
        Public EnableDebug As Boolean = False
        Public EnableDebugPacket As Boolean = False
        Private m_Lines As New Text.StringBuilder

        Public Sub AddDebugInfo(ByVal s As String)
            If Not EnableDebug Then Exit Sub
            SyncLock m_Lines
                m_Lines.Append(s)
            End SyncLock
        End Sub

        Public Sub Flush()
            SyncLock m_Lines
                If m_Lines.Length = 0 Then Exit Sub
                Try
                    File.AppendAllText(Path.Combine(Path.GetTempPath(), "SPDebug.txt"), m_Lines.ToString())
                Catch ex As Exception
                End Try
                m_Lines.Clear()
            End SyncLock
        End Sub
    End Module

    ''' <summary>
    ''' Client of one server's synchronized playback. It keeps a data connection to the server's
    ''' data port: it opens with a RequestStream request whose payload is the SetCameraLayout
    ''' command, later commands follow as frames of SPCommandRequest (VISerialization), and the
    ''' server sends packets of Int32 PacketInfoType, Int32 header length, the header (a frame of
    ''' SPHeader_Video for video), Int32 data length and the data. Each packet is raised as
    ''' OnNewData; a broken connection is raised as SP_DataConnectionError.
    ''' </summary>
    Public Class SPClientController
        Public Event OnNewData(ByVal packetType As PacketInfoType, ByVal header() As Byte, ByVal data() As Byte, ByVal serverID As Integer)

        Private ReadOnly m_UID As Long
        Private ReadOnly m_IP As String
        Private ReadOnly m_DataPort As Integer
        Private ReadOnly m_User As String
        Private ReadOnly m_Password As String
        Private ReadOnly m_ServerID As Integer
        Private m_Cameras As New List(Of Integer)
        Private m_Pending As New Queue(Of SPCommandRequest)
        Private m_Socket As Socket
        Private m_Thread As Thread
        Private m_Go As Boolean

        Public Sub New(ByVal uid As Long, ByVal ip As String, ByVal dataPort As Integer, ByVal commandPort As Integer, ByVal serverID As Integer,
                       ByVal user As String, ByVal password As String)
            m_UID = uid
            m_IP = ip
            m_DataPort = dataPort
            m_ServerID = serverID
            m_User = user
            m_Password = password
        End Sub

        Public ReadOnly Property ServerID() As Integer
            Get
                Return m_ServerID
            End Get
        End Property

        Public Sub AddCameraListNew(ByVal cameras() As Integer)
            SyncLock m_Cameras
                For Each c As Integer In cameras
                    If Not m_Cameras.Contains(c) Then m_Cameras.Add(c)
                Next
            End SyncLock
        End Sub

        Public Sub AddOneCamera(ByVal camID As Integer)
            AddCameraListNew(New Integer() {camID})
            AddNewSPCommand(LayoutCommand(Nothing))
        End Sub

        Public Sub RemoveOneCamera(ByVal camID As Integer)
            SyncLock m_Cameras
                m_Cameras.Remove(camID)
            End SyncLock
            AddNewSPCommand(LayoutCommand(Nothing))
        End Sub

        Private Function LayoutCommand(ByVal start As Object) As SPCommandRequest
            Dim r As New SPCommandRequest
            r.CommandRequestCode = SPCommandRequestCode.SetCameraLayout
            r.CameraRequest = New List(Of SPCommandRequest_Camera)
            SyncLock m_Cameras
                For Each c As Integer In m_Cameras
                    r.CameraRequest.Add(New SPCommandRequest_Camera With {.CameraID = c})
                Next
            End SyncLock
            r.RequestObject = start
            Return r
        End Function

        ''' <summary>Sends a command, connecting first when needed.</summary>
        Public Sub AddNewSPCommand(ByVal req As SPCommandRequest)
            If req Is Nothing Then Exit Sub
            SyncLock m_Pending
                m_Pending.Enqueue(req)
            End SyncLock
            If m_Thread Is Nothing OrElse Not m_Thread.IsAlive Then
                m_Go = True
                m_Thread = New Thread(AddressOf ReceiveLoop)
                m_Thread.IsBackground = True
                m_Thread.Start()
            Else
                SendPending()
            End If
        End Sub

        ''' <summary>Plays from cTime at the speed, without the client cache.</summary>
        Public Sub Play_Nocaching(ByVal cTime As DateTime, ByVal speed As Single, ByVal bKeyFrameOnly As Boolean)
            Dim r As SPCommandRequest = LayoutCommand(cTime)
            r.CommandRequestCode = SPCommandRequestCode.Play
            r.PlaySpeed = speed
            For Each c As SPCommandRequest_Camera In r.CameraRequest
                c.StartTime = cTime
                c.KeyFrameOnly = bKeyFrameOnly
            Next
            AddNewSPCommand(r)
        End Sub

        ''' <summary>Asks for the key frame at cTime of every camera, as the time line moves.</summary>
        Public Sub GetOneKeyFrame(ByVal cTime As DateTime, ByVal bTimeLineMove As Boolean)
            Dim r As SPCommandRequest = LayoutCommand(cTime)
            r.CommandRequestCode = SPCommandRequestCode.GetKeyFrame
            AddNewSPCommand(r)
        End Sub

        ''' <summary>Drops commands not yet sent.</summary>
        Public Sub CleanClientSideRequests()
            SyncLock m_Pending
                m_Pending.Clear()
            End SyncLock
        End Sub

        Public Sub StopStream()
            Dim r As New SPCommandRequest
            r.CommandRequestCode = SPCommandRequestCode.Stop
            SyncLock m_Pending
                m_Pending.Enqueue(r)
            End SyncLock
            SendPending()
            m_Go = False
        End Sub

        Public Sub Close()
            m_Go = False
            VI.CloseSocket(m_Socket)
            m_Socket = Nothing
            VI.CloseThread(m_Thread, 2000)
            CleanClientSideRequests()
        End Sub

        Private Sub SendPending()
            Dim s As Socket = m_Socket
            If s Is Nothing OrElse Not s.Connected Then Exit Sub
            Try
                SyncLock m_Pending
                    While m_Pending.Count > 0
                        s.Send(VISerialization.SerializeToArray(m_Pending.Dequeue()))
                    End While
                End SyncLock
            Catch ex As Exception
                RaiseEvent OnNewData(PacketInfoType.SP_DataConnectionError, Nothing, Nothing, m_ServerID)
            End Try
        End Sub

        Private Sub ReceiveLoop()
            Try
                m_Socket = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
                m_Socket.Connect(VI.GetFirstIPv4(Dns.GetHostAddresses(m_IP)), m_DataPort)
                m_Socket.Send(VI.SetRequestHeaderObj(VITypes.ClientType.WebPlayer, VITypes.CommandCodes.RequestStream, m_User, m_Password, m_UID, LayoutCommand(Nothing)))
                SendPending()
                Using ns As New NetworkStream(m_Socket, False), br As New BinaryReader(ns)
                    While m_Go
                        Dim kind As PacketInfoType = CType(br.ReadInt32(), PacketInfoType)
                        Dim header() As Byte = br.ReadBytes(br.ReadInt32())
                        Dim data() As Byte = br.ReadBytes(br.ReadInt32())
                        RaiseEvent OnNewData(kind, header, data, m_ServerID)
                    End While
                End Using
            Catch ex As Exception
                If m_Go Then RaiseEvent OnNewData(PacketInfoType.SP_DataConnectionError, Nothing, Nothing, m_ServerID)
            Finally
                m_Go = False
            End Try
        End Sub
    End Class

End Namespace
