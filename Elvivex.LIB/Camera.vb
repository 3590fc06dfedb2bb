''' <summary>
''' One camera of a recording server with its capture, recording, motion and PTZ settings.
''' </summary>
<Serializable()> _
Public Class Camera

    Private Const CAMERA_TABLE As String = "Cameras"

    ' Identity and connection
    Public Property CameraID As Integer
    Public Property ServerID As Integer
    Public Property CameraName As String = String.Empty
    Public Property CameraNumber As Integer
    Public Property CameraPosition As Integer
    Public Property CameraGroup As Integer = -1
    Public Property Active As Boolean = True
    Public Property IsDown As Boolean
    Public Property TypeKey As String = String.Empty
    Public Property IPCType As IPCType
    Public Property CurPanoramaCameraType As IPCType.PanoramaCameraType = IPCType.PanoramaCameraType.None
    Public Property IPAddress As String = String.Empty
    Public Property UserName As String = String.Empty
    Public Property Password As String = String.Empty
    Public Property URLPattern As String = String.Empty
    Public Property MessageReceiveIPAddress As String = String.Empty
    Public Property MultiBroadCastIP As String = String.Empty
    Public Property ProxyServer As String = String.Empty
    Public Property HTTPPort As Integer = 80
    Public Property FTPPort As Integer = 21
    Public Property RTSPPort As Integer = 554
    Public Property RTPPort As Integer = 5004
    Public Property RTCPPort As Integer = 5005
    Public Property ContactInfo As ContactInformation
    Public Property LogCamera As Boolean
    Public Property LogPath As String = String.Empty

    ' Capture and streaming
    Public Property CameraVideoStreamingMode As Integer
    Public Property StreamingMode As VITypes.StreamingMode
    Public Property StreamingFPS As Integer = 5
    Public Property CaptureFrameRate As Integer
    Public Property CaptureQuality As Integer
    Public Property CaptureResolution As Integer
    Public Property CaptureFormat2 As Integer
    Public Property CaptureFrameRate2 As Integer
    Public Property CaptureQuality2 As Integer
    Public Property CaptureResolution2 As Integer
    Public Property CaptureAudio As Boolean
    Public Property GenericAudioURL As String = String.Empty
    Public Property GenericAudioUserName As String = String.Empty
    Public Property GenericAudioPassword As String = String.Empty
    Public Property ImageTransform As Integer
    Public Property VideoSettings As New CameraSetting.Video
    Public Property AudioSettings As New CameraSetting.Audio
    Public Property BurnTimeStamp As Integer
    Public Property BurnText As Boolean
    Public Property Watermark As Boolean

    ' Recording
    Public Property RecordingType As VITypes.RecordingType = VITypes.RecordingType.Motion
    Public Property RecordingFileFormat As Integer
    Public Property RecordingFileSize As Integer = 10
    Public Property RecordingFrameRate As Double = 5
    Public Property RecordingQuality As Integer
    Public Property RecordingLocalDataPath As String = String.Empty
    Public Property RecordAudio As Boolean
    Public Property NoMotionRecordingFrameRate As Double = 1
    Public Property UseCaptureFPSWithMotion As Boolean
    Public Property MaxAllocatedSpace As Integer
    Public Property NumberOfDaysOfVideo As Integer = -1
    Public Property PreMotionSeconds As Integer = 5
    Public Property PostMotionSeconds As Integer = 5
    Public Property EnableVCA As Integer

    ' Motion
    Public Property MotionZones As New ArrayList
    ' Milliseconds between two motion checks of the client's own detector.
    Public Property MotionSampleInterval As Integer = 200
    Public Property MotionSensitivity As Integer = 50
    Public Property MotionPercentImageArea As Integer = 1
    Public Property DoMotionAlways As Boolean
    Public Property DoMotionDetectionOnCamera As Boolean
    Public Property useCameraMD As Boolean
    Public Property UseCameraMotionSettingsUntouched As Boolean
    Public Property SetDefaultMotionWindow As Boolean

    ' PTZ
    Public Property PTZType As String = String.Empty
    Public Property PTZAddress As Integer = 1
    Public Property PTZCOMPort As Integer = 1
    Public Property PTZBaudRate As Integer = 9600
    Public Property CameraServerPresetCollection As ArrayList

    Public ReadOnly Property IsOnline() As Boolean
        Get
            Return Active AndAlso Not IsDown
        End Get
    End Property

    Public ReadOnly Property IsIPCamera() As Boolean
        Get
            Return IPCType IsNot Nothing AndAlso Not IPCType.isAnalog
        End Get
    End Property

    ''' <summary>
    ''' True when the camera's type can mirror or rotate its image.
    ''' </summary>
    Public ReadOnly Property isSupportFlip() As Boolean
        Get
            If IPCType Is Nothing Then Return False
            With IPCType
                Return .IsTransformImageMirror OrElse .IsTransformImageRotate90 OrElse .IsTransformImageRotate180 OrElse .IsTransformImageRotate270
            End With
        End Get
    End Property

    ''' <summary>
    ''' Makes this camera one of type ipc: the type's defaults replace the settings that
    ''' belonged to the earlier type.
    ''' </summary>
    Public Sub initByCamera(ByVal ipc As IPCType)
        IPCType = ipc
        If ipc Is Nothing Then Exit Sub
        TypeKey = ipc.TypeKey
        HTTPPort = 80
        FTPPort = 21
        RTSPPort = 554
        RTPPort = 5004
        RTCPPort = 5005
        CurPanoramaCameraType = IPCType.PanoramaCameraType.None
        VideoSettings = New CameraSetting.Video
        ImageTransform = VITypes.eImageTransformMethod.TRANS_NONE
        CaptureAudio = CaptureAudio AndAlso ipc.isAudio
        RecordAudio = RecordAudio AndAlso ipc.isAudio
        useCameraMD = ipc.isMD AndAlso useCameraMD
        If ipc.AvailableVideoFormat.Length > 0 Then CameraVideoStreamingMode = ipc.AvailableVideoFormat(0)
        Do While MotionZones.Count > ipc.MaxMotionWindow AndAlso ipc.MaxMotionWindow > 0
            MotionZones.RemoveAt(MotionZones.Count - 1)
        Loop
    End Sub

    ''' <summary>
    ''' Reads the camera from a row of the Cameras table.
    ''' </summary>
    Public Sub LoadCamera(ByVal row As DataRow)
        SQLDB.FillFromRow(Me, row)
    End Sub

    ''' <summary>
    ''' Writes the camera to the Cameras table (direct database mode). True when written.
    ''' </summary>
    Public Function AutoUpdate() As Boolean
        Return SQLDB.SaveToTable(Me, CAMERA_TABLE, "CameraID")
    End Function

    Public Shared Function DeleteFromDB(ByVal iCameraID As Integer) As Boolean
        Return SQLDB.VIExecuteNonQuery("DELETE FROM " & CAMERA_TABLE & " WHERE CameraID=@id", New SqlClient.SqlParameter("@id", iCameraID))
    End Function

    Public Overrides Function ToString() As String
        Return CameraName
    End Function

End Class

''' <summary>
''' The cameras of a server.
''' </summary>
<Serializable()> _
Public Class Cameras
    Inherits CollectionBase

    Public Sub Add(ByVal cam As Camera)
        List.Add(cam)
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As Camera
        Get
            Return CType(List(index), Camera)
        End Get
    End Property

    ''' <summary>
    ''' The camera with iCameraID; Nothing when there is none.
    ''' </summary>
    Public Function GetCameraID(ByVal iCameraID As Integer) As Camera
        For Each c As Camera In List
            If c.CameraID = iCameraID Then Return c
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Removes the camera with iCameraID.
    ''' </summary>
    Public Sub Remove(ByVal iCameraID As Integer)
        Dim c As Camera = GetCameraID(iCameraID)
        If c IsNot Nothing Then List.Remove(c)
    End Sub

End Class
