Imports Elvivex.LIB

''' <summary>
''' State that the live streams share with the screens: the motion-detection preview of the
''' camera being set up, the zoom state of each camera, the cameras whose live audio plays, and
''' the status of each camera of each server (CameraStatus).
''' </summary>
Public Module DataStreamingControl
    ''' <summary>Camera ID to True while that camera's display is zoomed.</summary>
    Public ZoomHash As New Hashtable
    Public m_bShowMotion As Boolean
    ''' <summary>Draw the motion outline on the frames of MotionDetectionCamera.</summary>
    Public ShowMotion As Boolean
    ''' <summary>The camera whose motion detection the setup screen previews.</summary>
    Public MotionDetectionCamera As Camera
    Public MotionExists As Boolean
    Public MotionValue As Integer
    Public MDbZoneHasMotion As Boolean()
    ''' <summary>Streams keep running but nothing is drawn.</summary>
    Public ByPassDisplay As Boolean

    Private ReadOnly m_lstLiveAudioCameras As New List(Of Integer)

    Public Sub ResetLiveAudioParams()
        SyncLock m_lstLiveAudioCameras
            m_lstLiveAudioCameras.Clear()
        End SyncLock
    End Sub

    Public Sub AddLiveAudioCamera(ByVal iCameraID As Integer)
        SyncLock m_lstLiveAudioCameras
            If Not m_lstLiveAudioCameras.Contains(iCameraID) Then m_lstLiveAudioCameras.Add(iCameraID)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Status of each camera, by camera ID and server ID: its last motion (motion counts for
    ''' MOTION_SECONDS), recording type, forced recording, whether it is up, and whether a frame of
    ''' it has arrived.
    ''' </summary>
    Public Class CameraStatus
        Public Const MOTION_SECONDS As Integer = 5

        Private Class Entry
            Public LastMotion As Date = Date.MinValue
            Public RecordType As Integer
            Public ForceRecord As Boolean
            Public Active As Boolean = True
            Public ImageReceived As Boolean
        End Class

        Private Shared ReadOnly m_Entries As New Dictionary(Of String, Entry)

        Private Shared Function GetEntry(ByVal iCameraID As Integer, ByVal lServerID As Long) As Entry
            Dim strKey As String = lServerID & "_" & iCameraID
            SyncLock m_Entries
                Dim e As Entry = Nothing
                If Not m_Entries.TryGetValue(strKey, e) Then
                    e = New Entry
                    m_Entries.Add(strKey, e)
                End If
                Return e
            End SyncLock
        End Function

        ''' <summary>Called for each frame received, with the camera's last motion time.</summary>
        Public Shared Sub SetMotionTime(ByVal iCameraID As Integer, ByVal lServerID As Long, ByVal dtMotion As Date)
            Dim e As Entry = GetEntry(iCameraID, lServerID)
            e.ImageReceived = True
            If dtMotion > e.LastMotion Then e.LastMotion = dtMotion
        End Sub

        Public Shared Function IsMotion(ByVal iCameraID As Integer, ByVal lServerID As Long) As Boolean
            Return Date.Now.Subtract(GetEntry(iCameraID, lServerID).LastMotion).TotalSeconds <= MOTION_SECONDS
        End Function

        Public Shared Sub SetRecordType(ByVal iCameraID As Integer, ByVal lServerID As Long, ByVal iRecordType As Integer)
            GetEntry(iCameraID, lServerID).RecordType = iRecordType
        End Sub

        Public Shared Function GetRecordType(ByVal iCameraID As Integer, ByVal lServerID As Long) As Integer
            Return GetEntry(iCameraID, lServerID).RecordType
        End Function

        Public Shared Sub SetForceRecord(ByVal iCameraID As Integer, ByVal lServerID As Long, ByVal bForce As Boolean)
            GetEntry(iCameraID, lServerID).ForceRecord = bForce
        End Sub

        Public Shared Function IsForceRecord(ByVal iCameraID As Integer, ByVal lServerID As Long) As Boolean
            Return GetEntry(iCameraID, lServerID).ForceRecord
        End Function

        Public Shared Sub SetCameraActive(ByVal iCameraID As Integer, ByVal lServerID As Long, ByVal bActive As Boolean)
            GetEntry(iCameraID, lServerID).Active = bActive
        End Sub

        Public Shared Function IsCameraActive(ByVal iCameraID As Integer, ByVal lServerID As Long) As Boolean
            Return GetEntry(iCameraID, lServerID).Active
        End Function

        Public Shared Function IsImageReceived(ByVal iCameraID As Integer, ByVal lServerID As Long) As Boolean
            Return GetEntry(iCameraID, lServerID).ImageReceived
        End Function
    End Class
End Module
