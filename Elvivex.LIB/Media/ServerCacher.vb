Imports Elvivex.LIB.VISPlayer

''' <summary>
''' Client-side cache of one server's cameras in synchronized playback. Frames arrive by camera
''' with their capture time; the cacher hands them out in time order across its cameras (the
''' earliest first when playing forward, the latest first in reverse) and tells which cameras
''' need more frames requested.
''' </summary>
Public Class ServerCacher
    ''' <summary>Time step, in milliseconds at normal speed, between two loading passes.</summary>
    Public Const ReferenceGapMs As Integer = 40

    Private ReadOnly m_Lsi As Object
    Private ReadOnly m_Cams As New Dictionary(Of Integer, CamCacher)
    Private m_Speed As Single = 1
    Public SelectedLF As LoadingFrame
    Public CurTime As DateTime

    ''' <param name="lsi">The server's item; its Server.ServerID names the server.</param>
    Public Sub New(ByVal lsi As Object, ByVal bDownSample As Boolean)
        m_Lsi = lsi
    End Sub

    Public ReadOnly Property ServerID() As Integer
        Get
            Return CInt(m_Lsi.Server.ServerID)
        End Get
    End Property

    Public Sub SetNewPlaySpeed(ByVal speed As Single)
        m_Speed = speed
    End Sub

    Public Sub AddOneCamCacher(ByVal camID As Integer, ByVal lsi As Object)
        SyncLock m_Cams
            If Not m_Cams.ContainsKey(camID) Then m_Cams.Add(camID, New CamCacher With {.Position = CurTime})
            m_Cams(camID).Active = True
        End SyncLock
    End Sub

    ''' <summary>Adds a camera during playback and gives the request that starts it at time.</summary>
    Public Function AddOneCamCacherDynamically(ByVal camID As Integer, ByVal lsi As Object, ByVal time As DateTime, ByVal speed As Single) As SPCommandRequest
        AddOneCamCacher(camID, lsi)
        SyncLock m_Cams
            m_Cams(camID).Position = time
            m_Cams(camID).RequestedUntil = time
        End SyncLock
        Dim r As New SPCommandRequest
        r.CommandRequestCode = SPCommandRequestCode.SetCameraLayout
        r.PlaySpeed = speed
        r.RequestObject = New List(Of SPCommandRequest_Camera) From {New SPCommandRequest_Camera With {.CameraID = camID, .StartTime = time}}
        Return r
    End Function

    Public Sub DeActivateOneCamCacher(ByVal camID As Integer)
        SyncLock m_Cams
            If m_Cams.ContainsKey(camID) Then m_Cams(camID).Active = False
        End SyncLock
    End Sub

    Public Sub DeActivateAllCamCachers()
        SyncLock m_Cams
            For Each c As CamCacher In m_Cams.Values
                c.Active = False
            Next
        End SyncLock
    End Sub

    Public Sub RemoveNonActiveCamCachers()
        SyncLock m_Cams
            For Each id As Integer In New List(Of Integer)(m_Cams.Keys)
                If Not m_Cams(id).Active Then m_Cams.Remove(id)
            Next
        End SyncLock
    End Sub

    Public Sub RemoveOneCamCacher(ByVal camID As Integer)
        SyncLock m_Cams
            m_Cams.Remove(camID)
        End SyncLock
    End Sub

    ''' <summary>Stores a received frame; JPEG frames carry their size in their own header.</summary>
    Public Sub CachOneFrame(ByVal camID As Integer, ByVal buffer() As Byte, ByVal len As Integer, ByVal frameIndex As Integer, ByVal isKey As Boolean, ByVal time As DateTime)
        Dim lf As New LoadingFrame With {.CameraID = camID, .bufferLen = len, .IsKey = isKey, .CaptureTime = time}
        lf.buffer = VI.ToByteArray(buffer, len)
        VI.ReadJPEGResolution(lf.buffer, 0, lf.FrameWidth, lf.FrameHeight)
        SyncLock m_Cams
            Dim c As CamCacher = Nothing
            If m_Cams.TryGetValue(camID, c) Then
                c.Frames(time) = lf
                If time > c.RequestedUntil Then c.RequestedUntil = time
            End If
        End SyncLock
    End Sub

    ''' <summary>All cameras start over at cTime; what they need is asked for again from there.</summary>
    Public Sub SetCameraVideoFileLists(ByVal cTime As DateTime)
        SyncLock m_Cams
            For Each c As CamCacher In m_Cams.Values
                c.Position = cTime
                c.RequestedUntil = cTime
            Next
        End SyncLock
        CurTime = cTime
        SelectedLF = Nothing
    End Sub

    Public Sub ForceLocateTime(ByVal camID As Integer)
        SyncLock m_Cams
            If m_Cams.ContainsKey(camID) Then m_Cams(camID).Position = CurTime
        End SyncLock
    End Sub

    Public Sub ResetSelectedLF()
        SelectedLF = Nothing
    End Sub

    ''' <summary>Moves t back to the latest key frame at or before it of any camera that has one.</summary>
    Public Sub DetermineStartTime(ByRef t As DateTime)
        SyncLock m_Cams
            For Each c As CamCacher In m_Cams.Values
                If Not c.Active Then Continue For
                Dim best As DateTime = Nothing
                For Each kv In c.Frames
                    If kv.Key > t Then Exit For
                    If kv.Value.IsKey Then best = kv.Key
                Next
                If best.Ticks > 0 AndAlso best < t Then t = best
            Next
        End SyncLock
    End Sub

    ''' <summary>The first cached frame after t in the play direction, over all active cameras.</summary>
    Public Function DetermineNextAvailableFrameTime(ByRef t As DateTime, ByVal speed As Single) As Boolean
        Dim found As DateTime = Nothing
        SyncLock m_Cams
            For Each c As CamCacher In m_Cams.Values
                If Not c.Active Then Continue For
                For Each k As DateTime In c.Frames.Keys
                    If speed >= 0 AndAlso k > t Then
                        If found.Ticks = 0 OrElse k < found Then found = k
                        Exit For
                    ElseIf speed < 0 AndAlso k < t AndAlso (found.Ticks = 0 OrElse k > found) Then
                        found = k
                    End If
                Next
            Next
        End SyncLock
        If found.Ticks = 0 Then Return False
        t = found
        Return True
    End Function

    ''' <summary>
    ''' Selects the next frame in play order from cTime on (a key frame when bKeyStart), moves its
    ''' camera past it and sets CurTime to its time. Cameras with nothing cached ahead are put into
    ''' requests. False when no frame was selected or one is still waiting to be taken.
    ''' </summary>
    Public Function LoadOneFrameFromActiveCameras(ByVal cTime As DateTime, ByVal speed As Single, ByVal bKeyStart As Boolean, ByVal bFirst As Boolean,
                                                  ByRef requests As List(Of SPCommandRequest_Camera)) As Boolean
        requests = Nothing
        If SelectedLF IsNot Nothing Then Return False
        Dim forward As Boolean = speed >= 0
        Dim bestCam As CamCacher = Nothing, best As LoadingFrame = Nothing
        SyncLock m_Cams
            For Each kv In m_Cams
                Dim c As CamCacher = kv.Value
                If Not c.Active Then Continue For
                If c.Position < cTime AndAlso forward Then c.Position = cTime
                Dim f As LoadingFrame = NextFrame(c, forward, bKeyStart)
                If f Is Nothing Then
                    If requests Is Nothing Then requests = New List(Of SPCommandRequest_Camera)
                    requests.Add(New SPCommandRequest_Camera With {.CameraID = kv.Key, .StartTime = c.Position, .KeyFrameOnly = bKeyStart})
                ElseIf best Is Nothing OrElse (forward AndAlso f.CaptureTime < best.CaptureTime) OrElse (Not forward AndAlso f.CaptureTime > best.CaptureTime) Then
                    best = f
                    bestCam = c
                End If
            Next
            If best Is Nothing Then Return False
            bestCam.Position = best.CaptureTime.AddTicks(If(forward, 1, -1))
            ' Frames behind the play position are not needed any more.
            While bestCam.Frames.Count > 0 AndAlso If(forward, bestCam.Frames.Keys(0) < bestCam.Position, bestCam.Frames.Keys(bestCam.Frames.Count - 1) > bestCam.Position)
                bestCam.Frames.RemoveAt(If(forward, 0, bestCam.Frames.Count - 1))
            End While
        End SyncLock
        SelectedLF = best
        CurTime = best.CaptureTime
        Return True
    End Function

    Private Shared Function NextFrame(ByVal c As CamCacher, ByVal forward As Boolean, ByVal keyOnly As Boolean) As LoadingFrame
        Dim r As LoadingFrame = Nothing
        For Each kv In c.Frames
            If forward Then
                If kv.Key >= c.Position AndAlso (Not keyOnly OrElse kv.Value.IsKey) Then Return kv.Value
            ElseIf kv.Key <= c.Position AndAlso (Not keyOnly OrElse kv.Value.IsKey) Then
                r = kv.Value
            End If
        Next
        Return r
    End Function

    ''' <summary>Requests for active cameras that have no frame cached at or after time.</summary>
    Public Function GetCamerasRequests(ByVal time As DateTime, ByVal speed As Single) As List(Of SPCommandRequest_Camera)
        Dim l As New List(Of SPCommandRequest_Camera)
        SyncLock m_Cams
            For Each kv In m_Cams
                If kv.Value.Active AndAlso NextFrame(New CamCacher With {.Frames = kv.Value.Frames, .Position = time}, speed >= 0, False) Is Nothing Then
                    l.Add(New SPCommandRequest_Camera With {.CameraID = kv.Key, .StartTime = time})
                End If
            Next
        End SyncLock
        Return l
    End Function

    ''' <summary>
    ''' Requests that keep each active camera asked for up to ms (times the speed) ahead of time.
    ''' </summary>
    Public Function GetCamerasRequestsPeriodAhead(ByVal time As DateTime, ByVal speed As Single, ByVal ms As Integer) As List(Of SPCommandRequest_Camera)
        Dim l As New List(Of SPCommandRequest_Camera)
        Dim until As DateTime = time.AddMilliseconds(ms * Math.Max(1, Math.Abs(speed)))
        SyncLock m_Cams
            For Each kv In m_Cams
                Dim c As CamCacher = kv.Value
                If Not c.Active OrElse c.RequestedUntil >= until Then Continue For
                Dim from As DateTime = If(c.RequestedUntil > time, c.RequestedUntil, time)
                l.Add(New SPCommandRequest_Camera With {.CameraID = kv.Key, .StartTime = from, .EndTime = until})
                c.RequestedUntil = until
            Next
        End SyncLock
        Return l
    End Function

    Public Sub Close()
        SyncLock m_Cams
            m_Cams.Clear()
        End SyncLock
        SelectedLF = Nothing
    End Sub
End Class

''' <summary>
''' The cached frames of one camera in synchronized playback, by capture time, with the play
''' position and how far frames have been asked for.
''' </summary>
Public Class CamCacher
    Friend Active As Boolean = True
    Friend Frames As New SortedList(Of DateTime, LoadingFrame)
    Friend Position As DateTime
    Friend RequestedUntil As DateTime
End Class
