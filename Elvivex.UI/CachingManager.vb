#Region "Importsinterface"
Imports System.Runtime.InteropServices
Imports Elvivex.LIB
#End Region

#Region "Caching Manager"
''' <summary>
''' Instances are driven from the caller's thread (Play, seek, camera changes) while up to four
''' background threads read the same fields, so most state changes here are made by setting flags
''' that the thread loops notice on their next pass.
''' </summary>
Public Class CachingManager

#Region "Data members"
    ''' <summary>
    ''' Play ignores a requested speed whose absolute value exceeds this and keeps the previous
    ''' speed, so Play(150, t) at speed 1 continues at 1 in normal mode.
    ''' </summary>
    Private Const MaxAbsPlaySpeed As Single = 100

    ''' <summary>
    ''' Passed as a whole to VI.GetDecoder together with the camera ID; its entries are closed in
    ''' CleanDecoderCollection, walked for snapshots, and its count paces the loader thread's short
    ''' sleeps.
    ''' </summary>
    Private m_DecoderCollection As Dictionary(Of Integer, VI_Decoder)
    Private glbCurrentTime As DateTime
    Private m_LatestTime As DateTime

    ''' <summary>
    ''' Guards camera addition and removal, CacheOneFrame, and the loader thread's processing of the
    ''' removal list, so cacher contents are not changed halfway through those steps.
    ''' </summary>
    Private m_bCacheLock As Object
    ''' <summary>
    ''' Fixed at construction; passed to each new ServerCacher and, when True, makes decoded frames
    ''' with a side over 1000 pixels go through ObtainDownSampledImage.
    ''' </summary>
    Private m_bDownSample As Boolean
    ''' <summary>
    ''' Starts True; while set, the loader and request threads skip their work and the display
    ''' thread keeps re-anchoring its clock to m_CurDisplayTime instead of showing frames.
    ''' </summary>
    Private m_bPause As Boolean
    ''' <summary>
    ''' The sign gives the direction; 0 pauses, values in (0, m_PlaySpeedThreshold] use normal
    ''' cached playback and anything else uses key-frame-only fast forward/backward requests.
    ''' </summary>
    Private m_CurPlaySpeed As Single

    ''' <summary>
    ''' Within this class only NORMAL, KEYFRAMEONLY and UNKNOWN are ever assigned to m_PlayStatus.
    ''' </summary>
    Private Enum PlayStatus
        NORMAL = 1
        KEYFRAMEONLY = 2
        UNKNOWN = 100

        FASTFORWARD = 11
        FASTBACKWARD = 12
        STEPFORWARD = 13
        STEPBACKWARD = 14
    End Enum
    ''' <summary>
    ''' Stays UNKNOWN until the first Play, so SetPlaySpeed_Dynamically before that only stores the
    ''' speed and never switches modes.
    ''' </summary>
    Private m_PlayStatus As PlayStatus = PlayStatus.UNKNOWN

    ''' <summary>
    ''' The frame the display thread has taken out of the list but not yet shown; it is kept across
    ''' loop passes until its capture time is due, and set to Nothing to force a fresh pick after a
    ''' seek or re-anchor.
    ''' </summary>
    Private m_CurLF As VISPlayer.LoadingFrame = Nothing

    ''' <summary>
    ''' Milliseconds; when the next frame is at least this far from the last shown frame or from the
    ''' video clock, the display thread re-anchors its clock to that frame and shows it at once
    ''' instead of waiting.
    ''' </summary>
    Private Const CatchUpGapThreshold As Integer = 750
    Private Const CatchPeriodInfoMs As Long = 1800000
    ''' <summary>
    ''' Milliseconds of tolerance used twice: the loader admits frames up to this far after the
    ''' earliest camera time, and the display thread shows a frame this close to the clock even if
    ''' it is slightly early.
    ''' </summary>
    Private Const FramePickUpRange As Integer = 100

#Region "Variables for Caching Start/Stop"
    ''' <summary>
    ''' Created lazily by GetServerCacher and set to Nothing by CachingRelease; the background
    ''' threads lock on this dictionary object itself while iterating it.
    ''' </summary>
    Private m_ServerCacherCollection As Dictionary(Of Integer, ServerCacher) 'The key here is ServerID
    Private m_LoadThread As System.Threading.Thread
    Private m_DisplayThead As System.Threading.Thread
    Private m_CamCacherCheckThread As System.Threading.Thread
    ''' <summary>
    ''' The time the loader asks the cachers for; it moves on by ServerCacher.ReferenceGapMs times
    ''' the absolute speed after each productive pass.
    ''' </summary>
    Private m_CurLoadingTime As DateTime
    ''' <summary>
    ''' The capture time of the frame most recently shown, or the seek target; FFB requests and
    ''' dynamic camera additions start from it.
    ''' </summary>
    Private m_CurDisplayTime As DateTime

    ''' <summary>
    ''' Checked at the top of every cache thread loop; ReleaseCacheThreads sets it and
    ''' StartCacheThreads clears it.
    ''' </summary>
    Private m_bStopThread As Boolean
    ''' <summary>
    ''' Set by Pause; while True the loader and request threads do nothing and the loader never
    ''' overwrites the loading or display time, so a seek in progress is not undone by a pass that
    ''' started before it.
    ''' </summary>
    Private m_bLoadingTimeChange As Boolean
    ''' <summary>
    ''' When True the display thread re-anchors its clock at m_CurDisplayTime, drops any held frame
    ''' and clears the flag; Pause and seeks set it.
    ''' </summary>
    Private m_bDisplayTimeUpdate As Boolean

    ''' <summary>
    ''' Tells the loader to recompute its start time from each cacher's DetermineStartTime, clear
    ''' the frame list and pass the flag into the first load pass; the loader clears it after that
    ''' pass.
    ''' </summary>
    Private m_bSetKeyFrameStart As Boolean
    ''' <summary>
    ''' Means the three cache threads were started; it stays True until ReleaseCacheThreads even if
    ''' a thread has already returned.
    ''' </summary>
    Private m_bCachingInit As Boolean

    ''' <summary>
    ''' Frames keyed by capture DateTime; the loader adds, the display thread removes from index 0
    ''' for forward play and from the last index for reverse play. A second frame with an identical
    ''' capture time is not added.
    ''' </summary>
    Private m_CachingDataList As SortedList
    ''' <summary>
    ''' Filling stops when the list reaches this count and resumes only once it falls below the low
    ''' threshold, e.g. it stops at 100 and restarts when the display thread has drained it to 49.
    ''' </summary>
    Private m_CachingDataListCapacity As Integer = 100
    Private m_CachingDataListLowThreshold As Integer = 50

    Private m_bDoCaching As Boolean
    ''' <summary>
    ''' Counts frames handed to cachers by CacheOneFrame; Pause resets it to 0.
    ''' </summary>
    Private m_TotalNumFramesCached As Long

    ''' <summary>
    ''' Upper bound of normal play: a speed of 2.0 still plays every cached frame, while 2.5
    ''' switches to key-frame-only requests.
    ''' </summary>
    Private m_PlaySpeedThreshold As Single = 2.0
#End Region

    ''' <summary>
    ''' The image pointer refers to memory owned by a decoder or downsampler of this class, and the
    ''' size, FourCC and bpp describe the image after any downsampling.
    ''' </summary>
    Public Delegate Sub DisplayOneImageEventHandler(ByVal CameraID As Integer, _
                                                    ByVal CaptureTime As DateTime, _
                                                    ByVal ImageDataPtr As IntPtr, _
                                                    ByVal ImageDataLen As Integer, _
                                                    ByVal ImageWidth As Integer, _
                                                    ByVal ImageHeight As Integer, _
                                                    ByVal ImageFourcc As MediaShare.FourCCValue, _
                                                    ByVal ImageBpp As Short)
    ''' <summary>
    ''' Raised by ProcessVideo on the display thread, not on the thread that called Play, so
    ''' handlers must marshal to their own thread if needed.
    ''' </summary>
    Public Event DisplayOneImage As DisplayOneImageEventHandler

    Public Delegate Sub OnNewCommandEventHandler(ByVal ServerID As Integer, ByVal CMDRequest As VISPlayer.SPCommandRequest)
    ''' <summary>
    ''' Raised once per server for pause, camera layout, dynamic camera addition and FFB commands,
    ''' both from caller threads and from the loader, request and FFB threads.
    ''' </summary>
    Public Event OnNewCommand As OnNewCommandEventHandler

    ''' <summary>
    ''' Returns 0 rather than failing when the decoder dictionary is Nothing.
    ''' </summary>
    Public ReadOnly Property NumActiveDecoders() As Integer
        Get
            Dim NumDs As Integer = 0
            If Not (m_DecoderCollection Is Nothing) Then
                NumDs = m_DecoderCollection.Count
            End If
            Return NumDs
        End Get
    End Property

    ''' <summary>
    ''' Read and written by the loader thread without locking; setting it from outside moves the
    ''' loader's position on its next pass.
    ''' </summary>
    Public Property CurLoadingTime() As DateTime
        Get
            Return m_CurLoadingTime
        End Get
        Set(ByVal value As DateTime)
            m_CurLoadingTime = value
        End Set
    End Property

    ''' <summary>
    ''' Written by the display thread as frames are shown and by seeks; read by the loader, FFB
    ''' start-up and AddOneCamera.
    ''' </summary>
    Public Property CurDisplayTime() As DateTime
        Get
            Return m_CurDisplayTime
        End Get
        Set(ByVal value As DateTime)
            m_CurDisplayTime = value
        End Set
    End Property

    Public ReadOnly Property CurPlaySpeed() As Single
        Get
            Return m_CurPlaySpeed
        End Get
    End Property

    ''' <summary>
    ''' Holds the sampler most recently chosen by ObtainDownSampledImage; each call replaces it.
    ''' </summary>
    Protected m_DownSampler As DownSampler
    ''' <summary>
    ''' Cache of DownSampler objects searched by GetDownSampler and closed in
    ''' CleanDownSamplerCollection.
    ''' </summary>
    Protected m_DownSamplerCollection As ArrayList


    ''' <summary>
    ''' Starts paused at speed 1 with an empty decoder dictionary; no server cachers, frame list or
    ''' threads exist until cameras are added and Play is called.
    ''' </summary>
    Public Sub New(ByVal bDownsample As Boolean)
        m_CurLF = Nothing
        m_bPause = True
        m_bCacheLock = New Object
        m_CurPlaySpeed = 1
        m_DecoderCollection = New Dictionary(Of Integer, VI_Decoder)

        m_ServerCacherCollection = Nothing
        m_CachingDataList = Nothing


        ' Caching starts disabled; Play in normal mode and TrackBarUpReset return early until
        ' EnableCaching(True) is called.
        m_bEnableCaching = False
        m_bDownSample = bDownsample

        m_DownSamplerCollection = Nothing

        m_NewAddedCamerasList = Nothing

        m_CamerasToBeRemovedList = Nothing

        m_PlayStatus = PlayStatus.UNKNOWN
    End Sub
    Private m_bEnableCaching As Boolean
    Public Sub EnableCaching(ByVal bEnableCaching As Boolean)
        m_bEnableCaching = bEnableCaching
    End Sub
    ''' <summary>
    ''' Threads are not stopped: the flags make the loader and request threads idle, block the
    ''' loader from writing times until a seek or mode switch clears m_bLoadingTimeChange, and make
    ''' the display thread re-anchor when playback resumes.
    ''' </summary>
    Public Sub Pause()
        m_bPause = True
        m_TotalNumFramesCached = 0

        m_bLoadingTimeChange = True
        m_bDisplayTimeUpdate = True
    End Sub

    ''' <summary>
    ''' Changes speed during playback and switches mode only when the threshold is crossed: from
    ''' NORMAL at 1.0, a speed of 4.0 moves to key-frame-only at cTime; from KEYFRAMEONLY, 1.5
    ''' returns to normal play at cTime. A speed of 0 leaves either mode as it is.
    ''' </summary>
    Public Sub SetPlaySpeed_Dynamically(ByVal lPlaySpeed As Single, ByVal cTime As DateTime)
        If m_PlayStatus = PlayStatus.UNKNOWN Then
            m_CurPlaySpeed = lPlaySpeed
        Else
            m_CurPlaySpeed = lPlaySpeed
            If m_PlayStatus = PlayStatus.NORMAL Then
                If lPlaySpeed < 0 OrElse lPlaySpeed > m_PlaySpeedThreshold Then
                    NormalPlayMode_To_KeyFrameOnlyMode(cTime)
                End If
            End If
            ' Checked after the first branch may have switched to KEYFRAMEONLY; that speed is
            ' outside (0, threshold], so this cannot switch straight back.
            If m_PlayStatus = PlayStatus.KEYFRAMEONLY Then
                If 0 < lPlaySpeed AndAlso lPlaySpeed <= m_PlaySpeedThreshold Then
                    KeyFrameOnlyMode_To_NormalPlayMode(cTime)
                End If
            End If
        End If
        ' Every server cacher receives the new speed whichever mode applies.
        SetPlaySpeed(lPlaySpeed)
    End Sub

    ''' <summary>
    ''' Does nothing when there are no server cachers.
    ''' </summary>
    Private Sub SetPlaySpeed(ByVal lPlaySpeed As Single)
        Dim lCamCacher As ServerCacher = Nothing
        If Not (m_ServerCacherCollection Is Nothing) Then
            If m_ServerCacherCollection.Count > 0 Then
                Dim Value As ServerCacher
                For Each Value In m_ServerCacherCollection.Values
                    lCamCacher = Value
                    If Not (lCamCacher Is Nothing) Then
                        lCamCacher.SetNewPlaySpeed(lPlaySpeed)
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Chooses the mode from the resulting speed: 0 pauses, (0, 2] plays cached frames, and a
    ''' negative speed or one above 2 hands over to the fast forward/backward thread; e.g. Play(-4,
    ''' t) takes the last branch.
    ''' </summary>
    Public Sub Play(ByVal lPlaySpeed As Single, ByVal cTime As DateTime)
        If Math.Abs(lPlaySpeed) <= MaxAbsPlaySpeed AndAlso m_CurPlaySpeed <> lPlaySpeed Then m_CurPlaySpeed = lPlaySpeed
        If 0 = m_CurPlaySpeed Then
            Pause()
        ElseIf 0 < m_CurPlaySpeed AndAlso m_CurPlaySpeed <= m_PlaySpeedThreshold Then  'Normal Play Mode
            ' The FFB thread is stopped first so it sends no more fast-play requests once normal
            ' play begins.
            If Not (m_FFBThread Is Nothing) Then
                ReleaseFFBRequestProc()
            End If
            If Not m_bEnableCaching Then
                Return
            End If
            ' A time with positive ticks is a seek, done in this order: pause the servers, pass on
            ' the speed, reposition every cacher and the shared times, ask for the new camera
            ' requests, then drop frames cached for the old position.
            If 0 < cTime.Ticks Then
                SendPauseRequest()
                SetPlaySpeed(m_CurPlaySpeed)
                SetCurrentTime(cTime)
                GetServerRequests(cTime)
                CleanCacheDataList()
            Else
                ' A zero time means resume from where playback stopped; no seek is made. The
                ' display thread re-anchors at m_CurDisplayTime on every pass while paused, so
                ' playback still continues from that time.
                m_bLoadingTimeChange = False
                m_bDisplayTimeUpdate = False
            End If

            ' The threads are started only on the first normal Play; each returns at once if no
            ' server cacher exists at its start, and m_bCachingInit then keeps them from being
            ' restarted until ReleaseCacheThreads runs.
            If (Not m_bCachingInit) Then
                StartCacheThreads()
            End If
            m_PlayStatus = PlayStatus.NORMAL
            m_bPause = False
        Else
            SetPlaySpeed(m_CurPlaySpeed)
            NormalPlayMode_To_KeyFrameOnlyMode(cTime)
        End If
    End Sub

    ''' <summary>
    ''' Stops the normal pipeline and drops cached frames before starting the FFB thread;
    ''' m_CurDisplayTime must be set first because FFBRequestProc reads it once as its starting
    ''' time.
    ''' </summary>
    Private Sub NormalPlayMode_To_KeyFrameOnlyMode(ByVal cTime As DateTime)
        Pause()
        CleanCacheDataList()
        If 0 < cTime.Ticks Then
            m_CurDisplayTime = cTime
        Else
            m_bLoadingTimeChange = False
            m_bDisplayTimeUpdate = False
        End If
        StartFFBRequestProc()
        m_PlayStatus = PlayStatus.KEYFRAMEONLY
    End Sub
    ''' <summary>
    ''' Stops FFB requests, seeks every cacher to cTime and restarts normal play from it with the
    ''' display clock re-anchored; unlike Play, a zero cTime is not treated as resume.
    ''' </summary>
    Private Sub KeyFrameOnlyMode_To_NormalPlayMode(ByVal cTime As DateTime)
        If Not (m_FFBThread Is Nothing) Then
            ReleaseFFBRequestProc()
        End If
        SetCurrentTime(cTime)
        GetServerRequests(cTime)
        CleanCacheDataList()
        m_CurLoadingTime = cTime
        m_CurDisplayTime = cTime
        m_bLoadingTimeChange = False
        m_bDisplayTimeUpdate = True
        m_bPause = False

        If (Not m_bCachingInit) Then
            StartCacheThreads()
        End If
        m_PlayStatus = PlayStatus.NORMAL
    End Sub

    ''' <summary>
    ''' Applies a time-bar release: seeks to cTime, then resumes cached playback with a key-frame
    ''' start at normal speeds or restarts the FFB thread from cTime at fast speeds; at speed 0
    ''' neither branch runs and playback stays paused from SetCurrentTime.
    ''' </summary>
    Private Sub TrackBarUpReset(ByVal cTime As DateTime)
        If Not m_bEnableCaching Then
            Return
        End If
        SetCurrentTime(cTime)
        GetServerRequests(cTime)
        CleanCacheDataList()

        If (0 < m_CurPlaySpeed AndAlso m_CurPlaySpeed <= m_PlaySpeedThreshold) Then
            m_bSetKeyFrameStart = True
            m_CurLF = Nothing
            m_bPause = False

            m_bDisplayTimeUpdate = True
        ElseIf (m_CurPlaySpeed < 0 OrElse m_CurPlaySpeed > m_PlaySpeedThreshold) Then
            m_bPause = True
            m_CurDisplayTime = cTime
            StartFFBRequestProc()
        End If
    End Sub
    ''' <summary>
    ''' Pauses while the time bar is held and, at fast speeds, stops the FFB thread so no requests
    ''' are sent for the old position.
    ''' </summary>
    Public Sub TrackBarMouseDown()
        Pause()
        If (m_CurPlaySpeed < 0 OrElse m_CurPlaySpeed > m_PlaySpeedThreshold) Then
            ReleaseFFBRequestProc()
        End If
    End Sub
    ''' <summary>
    ''' Sends one Pause command to every server that has a cacher.
    ''' </summary>
    Private Sub SendPauseRequest() 'when TrackBar event happens.	
        If Not (m_ServerCacherCollection Is Nothing) Then
            If m_ServerCacherCollection.Count = 0 Then
                Return
            End If
            Dim CamCacher As ServerCacher = Nothing
            Dim SPReq As VISPlayer.SPCommandRequest = Nothing
            For Each CamCacher In m_ServerCacherCollection.Values
                SPReq = Nothing
                If Not (CamCacher Is Nothing) Then
                    SPReq = New VISPlayer.SPCommandRequest
                    SPReq.CommandRequestCode = VISPlayer.SPCommandRequestCode.Pause
                    RaiseEvent OnNewCommand(CamCacher.ServerID, SPReq)
                End If
            Next
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Ignores a missing server or camera ID 0. The server's cacher is created on demand; during
    ''' playback the camera is added at the current display time and speed, its returned request is
    ''' sent and the camera is queued so the loader calls ForceLocateTime for it, otherwise it is
    ''' only registered.
    ''' </summary>
    Public Sub AddOneCamera(ByVal lsi As LocalServerItem, ByVal camID As Integer)
        If Not lsi Is Nothing Then
            If lsi.Server Is Nothing Then
                Return
            End If
            If 0 = camID Then
                Return
            End If
            Dim lCamCacher As ServerCacher = Nothing
            Dim SPReq As VISPlayer.SPCommandRequest = Nothing
            lCamCacher = GetServerCacher(lsi)
            If (m_NewAddedCamerasList Is Nothing) Then
                m_NewAddedCamerasList = New List(Of CameraTraceUnit)
            End If
            SyncLock m_bCacheLock
                If (Not lCamCacher Is Nothing) Then
                    ' m_CurDisplayTime is not reset by Pause, so this branch is also taken while
                    ' paused after any earlier playback.
                    If 0 < m_CurDisplayTime.Ticks Then ' It means we are playing video
                        SPReq = lCamCacher.AddOneCamCacherDynamically(camID, lsi, m_CurDisplayTime, m_CurPlaySpeed)
                        If Not (SPReq Is Nothing) Then
                            SyncLock m_NewAddedCamerasList
                                Try
                                    m_NewAddedCamerasList.Add(New CameraTraceUnit(lsi.Server.ServerID, camID))
                                Catch ex As Exception

                                End Try
                            End SyncLock
                            'Send Request command to add this camera
                            RaiseEvent OnNewCommand(lsi.Server.ServerID, SPReq)
                        End If
                    Else
                        lCamCacher.AddOneCamCacher(camID, lsi)
                    End If
                End If

            End SyncLock
        End If
    End Sub

    ''' <summary>
    ''' The camera is deactivated at once, but its cacher is removed only on the loader thread,
    ''' which drains m_CamerasToBeRemovedList under the same lock between load passes; without a
    ''' running loader the entries stay queued.
    ''' </summary>
    Public Sub RemoveOneCamera(ByVal ServerID As Integer, ByVal camID As Integer)
        Dim lCamCacher As ServerCacher = Nothing
        SyncLock m_bCacheLock
            lCamCacher = LocateServerCacher(ServerID)
            If Not (lCamCacher Is Nothing) Then
                lCamCacher.DeActivateOneCamCacher(camID)
                If (m_CamerasToBeRemovedList Is Nothing) Then
                    m_CamerasToBeRemovedList = New List(Of CameraTraceUnit)
                End If
                m_CamerasToBeRemovedList.Add(New CameraTraceUnit(ServerID, camID))
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Pairs a server ID with a camera ID for the add and remove queues processed by the loader
    ''' thread.
    ''' </summary>
    Private Structure CameraTraceUnit
        Public ServerID As Integer
        Public CameraID As Integer
        Public Sub New(ByVal lserverID As Integer, ByVal lCamID As Integer)
            ServerID = lserverID
            CameraID = lCamID
        End Sub
    End Structure
    Private m_NewAddedCamerasList As List(Of CameraTraceUnit)
    Private m_CamerasToBeRemovedList As List(Of CameraTraceUnit)
    ''' <summary>
    ''' Serializes decoding, downsampling and snapshot composition across ProcessVideo,
    ''' GetDecodedVideo and GetMultiCamerasSnapShot, which share the same decoders and samplers.
    ''' </summary>
    Private m_dLock As New Object

#Region "Server Cacher requests part"
    ''' <summary>
    ''' Look-ahead of 300000 ms, i.e. five minutes, passed to GetCamerasRequestsPeriodAhead on each
    ''' request pass.
    ''' </summary>
    Private Const PeriodAheadMs As Integer = 300000 'ms
    ''' <summary>
    ''' Milliseconds between passes of the request thread.
    ''' </summary>
    Private m_CamerasRequestGap As Integer = 5000
#End Region

#Region "members for Fast Forward and backward playing"
    ''' <summary>
    ''' Loop condition of the FFB thread; ReleaseFFBRequestProc clears it to make the loop end.
    ''' </summary>
    Private m_DoFFB As Boolean = False
    Public Property DoFFB() As Boolean
        Get
            Return m_DoFFB
        End Get
        Set(ByVal value As Boolean)
            m_DoFFB = value
        End Set
    End Property

    Private m_FFBThread As Threading.Thread
    Private m_LastDisplayTime As DateTime

    Public Property LastDisplayTime() As DateTime
        Get
            Return m_LastDisplayTime
        End Get
        Set(ByVal value As DateTime)
            m_LastDisplayTime = value
        End Set
    End Property

    Private m_dPrevRequestTime As DateTime

#End Region

#Region "Backward Progress load data functions"
    Private m_BackwardProgressiveThread As Threading.Thread

#End Region

    ''' <summary>
    ''' Entry point for incoming frame data; frames for server ID 0 or a server without a cacher are
    ''' dropped silently.
    ''' </summary>
    Public Sub CacheOneFrame(ByVal ServerID As Integer, ByVal CameraID As Integer, ByVal buffer As Byte(), ByVal bufferLen As Integer, ByVal frameIndex As Integer, ByVal isKey As Boolean, ByVal CaptureTime As DateTime)
        Dim lCamCacher As ServerCacher = Nothing
        SyncLock m_bCacheLock
            lCamCacher = LocateServerCacher(ServerID)
            If Not (lCamCacher Is Nothing) Then
                lCamCacher.CachOneFrame(CameraID, buffer, bufferLen, frameIndex, isKey, CaptureTime)
                m_TotalNumFramesCached += 1
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Replaces the camera set of one server: all its cameras are deactivated, the listed ones are
    ''' added again, and those still inactive are removed. A Nothing or empty list leaves the layout
    ''' unchanged, and CurLSI and its Server must not be Nothing.
    ''' </summary>
    Public Sub SetCameraLayout(ByVal CurLSI As LocalServerItem, ByVal CamIDList As Integer())
        If Not (CamIDList Is Nothing) Then
            If CamIDList.Length = 0 Then
                Return
            End If
            Dim lCamCacher As ServerCacher = Nothing
            lCamCacher = GetServerCacher(CurLSI)
            If Not (lCamCacher Is Nothing) Then
                lCamCacher.DeActivateAllCamCachers()
                If Not (CamIDList Is Nothing) Then
                    For Each camID As Integer In CamIDList
                        lCamCacher.AddOneCamCacher(camID, CurLSI)
                    Next
                End If
                lCamCacher.RemoveNonActiveCamCachers()
            End If
        End If
    End Sub

#Region "Cache management"
    ''' <summary>
    ''' Exceptions from Clear are swallowed; the Count test outside the lock only skips the lock
    ''' when the list looks empty.
    ''' </summary>
    Private Sub CleanCacheDataList() 'Called when Track or time setting happens.
        If Not (m_CachingDataList Is Nothing) AndAlso m_CachingDataList.Count > 0 Then
            SyncLock m_CachingDataList
                Try
                    m_CachingDataList.Clear()
                Catch ex As Exception

                End Try
            End SyncLock
        End If
    End Sub

    ''' <summary>
    ''' Repositions the file lists of one server only; shared times and flags are left as they are.
    ''' </summary>
    Public Sub SetCurrentTimeBasedonServerID(ByVal ServerID As Integer, ByVal cTime As DateTime)
        Dim lCamCacher As ServerCacher = Nothing
        lCamCacher = LocateServerCacher(ServerID)
        If Not lCamCacher Is Nothing Then
            lCamCacher.SetCameraVideoFileLists(cTime)
        End If
    End Sub

    ''' <summary>
    ''' Threads are stopped before the cachers they use are closed; afterwards both the frame list
    ''' and the cacher dictionary are Nothing and are recreated on next use.
    ''' </summary>
    Public Sub CachingRelease()
        ReleaseCacheThreads()
        CleanCacheDataList()
        m_CachingDataList = Nothing
        If Not (m_ServerCacherCollection Is Nothing) AndAlso m_ServerCacherCollection.Count > 0 Then
            Dim Value As ServerCacher
            For Each Value In m_ServerCacherCollection.Values
                Value.Close()
            Next
            m_ServerCacherCollection.Clear()
        End If
        m_ServerCacherCollection = Nothing
    End Sub

    ''' <summary>
    ''' Returns the cacher for the item's server ID, creating and registering one on first use; plsi
    ''' and plsi.Server must not be Nothing.
    ''' </summary>
    Private Function GetServerCacher(ByVal plsi As LocalServerItem) As ServerCacher
        If (m_ServerCacherCollection Is Nothing) Then
            m_ServerCacherCollection = New Dictionary(Of Integer, ServerCacher)
        End If
        Dim lCamCacher As ServerCacher = Nothing
        If m_ServerCacherCollection.Count > 0 AndAlso m_ServerCacherCollection.ContainsKey(plsi.Server.ServerID) Then
            lCamCacher = m_ServerCacherCollection(plsi.Server.ServerID)
        End If
        If lCamCacher Is Nothing Then
            lCamCacher = New ServerCacher(plsi, m_bDownSample)
            SyncLock m_ServerCacherCollection
                m_ServerCacherCollection.Add(plsi.Server.ServerID, lCamCacher)
            End SyncLock
        End If
        Return lCamCacher
    End Function

    ''' <summary>
    ''' Lookup only; ID 0 or an unknown ID returns Nothing and nothing is created.
    ''' </summary>
    Private Function LocateServerCacher(ByVal ServerID As Integer) As ServerCacher
        If 0 = ServerID Then
            Return Nothing
        End If
        Dim lCamCacher As ServerCacher = Nothing
        If Not (m_ServerCacherCollection Is Nothing) AndAlso m_ServerCacherCollection.Count > 0 AndAlso m_ServerCacherCollection.ContainsKey(ServerID) Then
            lCamCacher = m_ServerCacherCollection(ServerID)
        End If
        Return lCamCacher
    End Function

    ''' <summary>
    ''' Only pauses; the threads and cached data stay in place.
    ''' </summary>
    Public Sub StopStream()
        Pause()
    End Sub

    ''' <summary>
    ''' Each thread gets 200 ms to notice m_bStopThread and leave its loop before Abort is tried;
    ''' exceptions are swallowed and the field is cleared either way, and any FFB thread is stopped
    ''' too.
    ''' </summary>
    Private Sub ReleaseCacheThreads()
        m_bStopThread = True
        If Not (m_LoadThread Is Nothing) Then
            Try
                If m_LoadThread.Join(200) = False Then m_LoadThread.Abort(500)
            Catch ex As Exception
                'Not Mandotory step
            Finally
                'Not Mandotory step
                m_LoadThread = Nothing
            End Try
        End If
        If Not (m_DisplayThead Is Nothing) Then
            Try
                If m_DisplayThead.Join(200) = False Then m_DisplayThead.Abort(500)
            Catch ex As Exception
                'Not Mandotory step
            Finally
                m_DisplayThead = Nothing
            End Try
        End If

        If Not (m_CamCacherCheckThread Is Nothing) Then
            Try
                If m_CamCacherCheckThread.Join(200) = False Then m_CamCacherCheckThread.Abort(500)
            Catch ex As Exception
                'Not Mandotory step
            Finally
                m_CamCacherCheckThread = Nothing
            End Try
        End If
        If Not (m_FFBThread Is Nothing) Then
            ReleaseFFBRequestProc()
        End If
        m_bCachingInit = False
    End Sub

    ''' <summary>
    ''' Leftover threads are released first so at most one set runs; all three are background
    ''' threads and do not keep the process alive.
    ''' </summary>
    Private Sub StartCacheThreads()
        If m_bCachingInit Then
            Return
        End If
        ReleaseCacheThreads()

        m_bStopThread = False
        m_LoadThread = New System.Threading.Thread(AddressOf LoadVideoFromCache)
        m_LoadThread.IsBackground = True
        m_LoadThread.Start()

        m_DisplayThead = New System.Threading.Thread(AddressOf PlayVideoFromCache)
        m_DisplayThead.IsBackground = True
        m_DisplayThead.Start()

        m_CamCacherCheckThread = New System.Threading.Thread(AddressOf CheckCamCacheRequest)
        m_CamCacherCheckThread.IsBackground = True
        m_CamCacherCheckThread.Start()

        m_bCachingInit = True
    End Sub

#End Region

    ''' <summary>
    ''' Seek helper: after Pause it sets both times and repositions every cacher, then asks for a
    ''' key-frame start and lets the loader run again. m_bPause stays True, so callers must clear it
    ''' themselves to resume showing frames.
    ''' </summary>
    Private Sub SetCurrentTime(ByVal cTime As DateTime)
        'this function is called when timebar track up or PopupTimeBar_OK button event is triggered.
        'So have to readjust all the running threads for
        Pause()
        m_CurLoadingTime = cTime
        m_CurDisplayTime = cTime

        Dim lCamCacher As ServerCacher = Nothing
        If Not (m_ServerCacherCollection Is Nothing) Then
            If m_ServerCacherCollection.Count > 0 Then
                Dim Value As ServerCacher
                For Each Value In m_ServerCacherCollection.Values
                    lCamCacher = Value
                    If Not (lCamCacher Is Nothing) Then
                        lCamCacher.SetCameraVideoFileLists(cTime)
                    End If
                Next
            End If
        End If

        m_bSetKeyFrameStart = True

        m_bLoadingTimeChange = False
        m_bDisplayTimeUpdate = True
    End Sub


#Region "Functions for Server Requests"

    ''' <summary>
    ''' Requests are computed from m_CurLoadingTime, which each caller has just set to the same time
    ''' through SetCurrentTime; servers whose cacher returns no camera requests get no command.
    ''' </summary>
    Private Sub GetServerRequests(ByVal CurStartTime As DateTime)
        If Not (m_ServerCacherCollection Is Nothing) Then
            If m_ServerCacherCollection.Count = 0 Then
                Return
            End If
            Dim dTime As DateTime = CurStartTime
            Dim lCamCacher As ServerCacher = Nothing
            Dim SPReq As VISPlayer.SPCommandRequest = Nothing
            Dim lcrc As List(Of VISPlayer.SPCommandRequest_Camera) = Nothing
            For Each lCamCacher In m_ServerCacherCollection.Values
                SPReq = Nothing
                lcrc = Nothing
                If Not (lCamCacher Is Nothing) Then
                    lcrc = lCamCacher.GetCamerasRequests(m_CurLoadingTime, m_CurPlaySpeed)
                    If Not lcrc Is Nothing AndAlso lcrc.Count > 0 Then
                        SPReq = New VISPlayer.SPCommandRequest
                        SPReq.RequestObject = CType(lcrc, Object)
                        SPReq.CommandRequestCode = VISPlayer.SPCommandRequestCode.SetCameraLayout
                        SPReq.PlaySpeed = m_CurPlaySpeed
                        RaiseEvent OnNewCommand(lCamCacher.ServerID, SPReq)
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Request thread body: while playing and not seeking it asks each cacher for camera requests
    ''' covering PeriodAheadMs from the loading time and sends them, with m_CamerasRequestGap
    ''' controlling the spacing between passes. It returns at once if there are no cachers when it
    ''' starts.
    ''' </summary>
    Private Sub CheckCamCacheRequest()
        If Not (m_ServerCacherCollection Is Nothing) Then
            If m_ServerCacherCollection.Count = 0 Then
                Return
            End If
            Dim lCamCacher As ServerCacher = Nothing
            Dim SPReq As VISPlayer.SPCommandRequest = Nothing
            Dim lcrc As List(Of VISPlayer.SPCommandRequest_Camera) = Nothing
            While Not m_bStopThread
                If Not m_bPause AndAlso Not m_bLoadingTimeChange Then
                    SyncLock m_ServerCacherCollection
                    For Each lCamCacher In m_ServerCacherCollection.Values
                        SPReq = Nothing
                        lcrc = Nothing
                        If Not (lCamCacher Is Nothing) Then
                            lcrc = lCamCacher.GetCamerasRequestsPeriodAhead(m_CurLoadingTime, m_CurPlaySpeed, CachingManager.PeriodAheadMs)
                            If Not lcrc Is Nothing AndAlso lcrc.Count > 0 Then
                                SPReq = New VISPlayer.SPCommandRequest
                                SPReq.PlaySpeed = m_CurPlaySpeed
                                SPReq.CameraRequest = lcrc
                                SPReq.CommandRequestCode = VISPlayer.SPCommandRequestCode.SetCameraLayout
                                RaiseEvent OnNewCommand(lCamCacher.ServerID, SPReq)
                            End If
                        End If
                    Next
                    End SyncLock
                End If
                VI.ShallowSleep(m_CamerasRequestGap, Not m_bStopThread, 100)
            End While
            m_CamCacherCheckThread = Nothing
        End If
    End Sub
#End Region

#Region "Load video in data to cache caching list"
    ''' <summary>
    ''' Loader thread body. Each pass, when playing and not seeking, it may recompute a key-frame
    ''' start, applies queued camera additions, loads one frame per active camera from the cachers,
    ''' moves frames due at the earliest camera time into the sorted list and advances the loading
    ''' time; queued removals are applied on every pass.
    ''' </summary>
    Private Sub LoadVideoFromCache()
        If Not (m_ServerCacherCollection Is Nothing) Then
            If (m_ServerCacherCollection.Count = 0) Then
                Return
            End If
            Dim lCamCacher As ServerCacher = Nothing
            Dim CamFrames As Dictionary(Of Integer, VISPlayer.DataStreamingFrame) = Nothing
            Dim bFirst As Boolean = False
            m_bDoCaching = True
            If m_CachingDataList Is Nothing Then
                m_CachingDataList = New SortedList()
            End If

            Dim cSleepTime As Integer = 0

            m_bSetKeyFrameStart = True

            Dim lKeyFramestartTime As DateTime
            Dim cTime As DateTime
            Dim tmpTime As DateTime
            Dim pDecoderIndex As Integer = 0
            While Not m_bStopThread
                If Not m_bPause AndAlso Not m_bLoadingTimeChange Then  'just background thread
                    cTime = m_CurLoadingTime
                    ' tmpTime is handed from one cacher to the next without being reset, and the
                    ' earliest value left after each call becomes the start; e.g. loading at
                    ' 10:00:05 with one cacher reporting 10:00:03 starts from 10:00:03.
                    If m_bSetKeyFrameStart Then
                        lKeyFramestartTime = cTime
                        tmpTime = cTime
                        SyncLock m_ServerCacherCollection
                        For Each lCamCacher In m_ServerCacherCollection.Values
                            lCamCacher.DetermineStartTime(tmpTime)
                            If (tmpTime < lKeyFramestartTime) Then lKeyFramestartTime = tmpTime
                        Next
                        End SyncLock
                        If (lKeyFramestartTime < cTime) Then
                            cTime = lKeyFramestartTime
                        End If
                        CleanCacheDataList()
                        m_bDoCaching = True

                        ' A seek that arrived during this step keeps its own times.
                        If Not (m_bLoadingTimeChange) Then
                            m_CurLoadingTime = cTime
                            m_CurDisplayTime = cTime
                        End If
                    End If

                    ' Each new camera is located in its cacher once, then the queue is emptied
                    ' even if a lookup threw.
                    If Not (m_NewAddedCamerasList Is Nothing) AndAlso (m_NewAddedCamerasList.Count > 0) Then
                        SyncLock m_NewAddedCamerasList
                        Try
                            For Each scu As CameraTraceUnit In m_NewAddedCamerasList
                                lCamCacher = LocateServerCacher(scu.ServerID)
                                If Not (lCamCacher Is Nothing) Then
                                    lCamCacher.ForceLocateTime(scu.CameraID)
                                End If
                            Next
                        Catch ex As Exception

                        End Try
                        m_NewAddedCamerasList.Clear()
                        End SyncLock
                    End If

                    ' Fills only while caching is on and the list has room; tmpLoadingTime becomes
                    ' the earliest non-zero CurTime among the cachers after this pass, e.g.
                    ' 10:00:00.900 when the cachers stand at 10:00:01.200 and 10:00:00.900.
                    If m_bDoCaching AndAlso m_CachingDataList.Count < m_CachingDataListCapacity Then

                        Dim tmpLoadingTime As New DateTime(0)
                        Dim FailInFrameLoadingTime As New DateTime(0)
                        Dim FailInFrameLoadingTimeDifference As Double = Int32.MaxValue

                        Dim lcrc As List(Of VISPlayer.SPCommandRequest_Camera) = Nothing
                        SyncLock m_ServerCacherCollection

                        For Each lCamCacher In m_ServerCacherCollection.Values

                            If lCamCacher.LoadOneFrameFromActiveCameras(cTime, m_CurPlaySpeed, _
                                                                        m_bSetKeyFrameStart, bFirst, lcrc) Then
                                bFirst = False
                            End If
                            If lCamCacher.CurTime.Ticks > 0 Then
                                If 0 = tmpLoadingTime.Ticks Then
                                    tmpLoadingTime = lCamCacher.CurTime
                                Else
                                    If tmpLoadingTime > lCamCacher.CurTime Then
                                        tmpLoadingTime = lCamCacher.CurTime
                                    End If
                                End If
                            End If
                            ' Any camera requests produced while loading are sent at once as a
                            ' layout command for that server.
                            If Not lcrc Is Nothing AndAlso lcrc.Count > 0 Then
                                Dim SPReq As New VISPlayer.SPCommandRequest
                                SPReq.CommandRequestCode = VISPlayer.SPCommandRequestCode.SetCameraLayout
                                SPReq.PlaySpeed = m_CurPlaySpeed
                                SPReq.RequestObject = CType(lcrc, Object)
                                RaiseEvent OnNewCommand(lCamCacher.ServerID, SPReq)
                            End If
                        Next
                        End SyncLock
                        ' Only on the first pass after a key-frame start both times jump to the
                        ' earliest loaded frame, unless a seek is pending.
                        If m_bSetKeyFrameStart Then
                            If 0 < tmpLoadingTime.Ticks AndAlso Not Me.m_bLoadingTimeChange Then
                                m_CurDisplayTime = tmpLoadingTime
                                m_CurLoadingTime = tmpLoadingTime
                            End If
                            m_bSetKeyFrameStart = False
                        End If

                        Dim bAddedOneData As Boolean = False
                        ' A cacher's selected frame is moved to the list unless it lies more than
                        ' FramePickUpRange after tmpLoadingTime; with tmpLoadingTime 10:00:00.900
                        ' a frame at .950 is taken and one at 10:00:01.100 waits. A frame with an
                        ' existing capture time is still reset and so discarded.
                        If 0 < tmpLoadingTime.Ticks Then
                            SyncLock Me.m_ServerCacherCollection
                                For Each lCamCacher In m_ServerCacherCollection.Values
                                    If Not (lCamCacher.SelectedLF Is Nothing) Then
                                        If ((lCamCacher.SelectedLF.CaptureTime >= tmpLoadingTime) AndAlso (Math.Abs(lCamCacher.SelectedLF.CaptureTime.Subtract(tmpLoadingTime).TotalMilliseconds) > FramePickUpRange)) Then
                                            Continue For
                                        End If
                                        SyncLock Me.m_CachingDataList
                                            Try
                                                If Not (m_CachingDataList.ContainsKey(lCamCacher.SelectedLF.CaptureTime)) Then
                                                    m_CachingDataList.Add(lCamCacher.SelectedLF.CaptureTime, lCamCacher.SelectedLF)
                                                End If
                                                lCamCacher.ResetSelectedLF()
                                            Catch ex As Exception

                                            End Try
                                        End SyncLock
                                        bAddedOneData = True
                                    End If
                                Next
                            End SyncLock
                        End If


                        ' The loading time moves on when a frame was added, or after 30 passes
                        ' without one so loading cannot stall; the step is ReferenceGapMs times
                        ' the absolute speed, e.g. 1.5 times ReferenceGapMs at speed 1.5 or -1.5,
                        ' and it is always forward in time.
                        If bAddedOneData Or cSleepTime >= 30 Then
                            cSleepTime = 0
                            'Update m_CurLoadingTime
                            If Not m_bLoadingTimeChange Then  'Note: This check is very important!!! especially for Track Up
                                If 0 < tmpLoadingTime.Ticks AndAlso Not tmpLoadingTime = m_CurLoadingTime Then
                                    m_CurLoadingTime = tmpLoadingTime.AddMilliseconds(ServerCacher.ReferenceGapMs * Math.Abs(m_CurPlaySpeed))
                                Else
                                    m_CurLoadingTime = m_CurLoadingTime.AddMilliseconds(ServerCacher.ReferenceGapMs * Math.Abs(m_CurPlaySpeed))
                                End If
                            End If
                        Else
                            cSleepTime += 1
                        End If


                        If m_CachingDataList.Count >= m_CachingDataListCapacity Then
                            m_bDoCaching = False
                        End If
                    End If
                    ' Hysteresis with the capacity check above: filling resumes only once the
                    ' display thread has taken the list below the low threshold.
                    If m_CachingDataList.Count < m_CachingDataListLowThreshold Then
                        m_bDoCaching = True
                    End If
                End If
                ' Removals run on every pass, paused or not, under the same lock RemoveOneCamera
                ' uses.
                SyncLock m_bCacheLock
                If Not (m_CamerasToBeRemovedList Is Nothing) Then
                    If m_CamerasToBeRemovedList.Count > 0 Then
                        For Each scu As CameraTraceUnit In m_CamerasToBeRemovedList
                            lCamCacher = LocateServerCacher(scu.ServerID)
                            If Not (lCamCacher Is Nothing) Then
                                lCamCacher.RemoveOneCamCacher(scu.CameraID)
                            End If
                        Next
                        m_CamerasToBeRemovedList.Clear()
                    End If
                End If
                End SyncLock

                ' Sleeps 5 ms once per cycle of passes equal to the decoder count, or every pass
                ' when there are no decoders; e.g. with 4 decoders every fourth pass sleeps.
                pDecoderIndex += 1
                If (m_DecoderCollection Is Nothing) OrElse (m_DecoderCollection.Count = 0) Then
                    System.Threading.Thread.Sleep(5)
                ElseIf (pDecoderIndex >= m_DecoderCollection.Count) Then
                    pDecoderIndex = 0
                    System.Threading.Thread.Sleep(5)
                End If
            End While

            m_LoadThread = Nothing
        End If
    End Sub
#End Region


    ''' <summary>
    ''' Creates an empty dictionary if none exists, then lets each cacher drop its inactive cameras.
    ''' </summary>
    Private Sub RemoveAllNonActiveCameras()
        If (m_ServerCacherCollection Is Nothing) Then
            m_ServerCacherCollection = New Dictionary(Of Integer, ServerCacher)
        End If
        Dim lCamCacher As ServerCacher = Nothing
        If m_ServerCacherCollection.Count > 0 Then
            Dim Value As ServerCacher
            For Each Value In m_ServerCacherCollection.Values
                lCamCacher = Value
                If Not (lCamCacher Is Nothing) Then
                    lCamCacher.RemoveNonActiveCamCachers()
                End If
            Next
        End If
    End Sub


    ''' <summary>
    ''' Decodes one cached frame, downsamples it when enabled and large, and raises DisplayOneImage;
    ''' nothing is raised if decoding or downsampling reports failure. Width and height are passed
    ''' to the decoder only for key frames with positive dimensions, otherwise as 0.
    ''' </summary>
    Private Sub ProcessVideo(ByVal lDataFrame As VISPlayer.LoadingFrame)
        If lDataFrame Is Nothing Then
            Return
        End If

        Dim FrameWidth As Integer
        Dim FrameHeight As Integer = 0
        If lDataFrame.IsKey AndAlso lDataFrame.FrameWidth > 0 AndAlso lDataFrame.FrameHeight > 0 Then
            FrameWidth = lDataFrame.FrameWidth
            FrameHeight = lDataFrame.FrameHeight
        End If
        Dim lDispVideoFourcc As MediaShare.FourCCValue = 0
        Dim lDispBpp As Short = 24
        Dim lDecoder As VI_Decoder = VI.GetDecoder(m_DecoderCollection, 25, 1, lDataFrame.VideoFourcc, lDataFrame.CameraID, FrameWidth, FrameHeight, lDataFrame.IsKey, lDispVideoFourcc, lDispBpp)
        If lDecoder Is Nothing Then Return

        Dim bKeyFrame As Boolean = lDataFrame.IsKey
        Dim lLaTime As DateTime = DateTime.Now
        Dim lDispImageSize As Integer
        Dim lDispImage As IntPtr = IntPtr.Zero
        Dim bRet As Boolean = False
        Dim DstImagePtr As IntPtr = IntPtr.Zero
        Dim DstImageSize As Integer
        Dim WidthDecompressed As Integer
        Dim HeightDecompressed As Integer
        Dim SQ As MediaShare.ScalableQuality = MediaShare.ScalableQuality.High

        ' For this one source format the decoder's own scalable quality replaces the default High
        ' quality.
        If (lDecoder.SrcVideoFcc = CType(&H43324A4D, MediaShare.FourCCValue)) Then
            SQ = lDecoder.ScalableQuality
        End If

        SyncLock m_dLock
            ' FrameWidth and FrameHeight are read afterwards as the size of the decoded image.
            bRet = lDecoder.DecodingOneFrm(lDataFrame.buffer, lDataFrame.bufferLen, lDispImage, bKeyFrame, lDispImageSize, FrameWidth, FrameHeight, False, SQ)
            If bRet AndAlso (lDispImageSize > 0) AndAlso (Not lDispImage = IntPtr.Zero) Then
                DstImagePtr = lDispImage
                DstImageSize = lDispImageSize
                WidthDecompressed = FrameWidth
                HeightDecompressed = FrameHeight

                ' Downsampling is tried only when enabled and a side exceeds 1000 pixels;
                ' ObtainDownSampledImage then also requires at least 640x480, so a 1200x400 frame
                ' passes through unchanged. If it throws, the full-size decoded image is still
                ' shown.
                If (m_bDownSample) Then
                    Try
                        If (FrameWidth > 1000) OrElse (FrameHeight > 1000) Then
                            ' With a ratio of 1 the target is half size but at least 640x480, e.g.
                            ' 1920x1080 asks for 960x540; the sampler's actual output size comes
                            ' back in FrameWidth and FrameHeight.
                            bRet = ObtainDownSampledImage(DstImagePtr, DstImageSize, WidthDecompressed, HeightDecompressed, _
                                                          lDispVideoFourcc, lDispBpp, FrameWidth, FrameHeight, 1)
                            If (bRet) Then
                                WidthDecompressed = FrameWidth
                                HeightDecompressed = FrameHeight
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                End If
            End If
        End SyncLock
        If (bRet) Then
            RaiseEvent DisplayOneImage(lDataFrame.CameraID, lDataFrame.CaptureTime, DstImagePtr, DstImageSize, WidthDecompressed, HeightDecompressed, lDispVideoFourcc, lDispBpp)
        End If
    End Sub

    ''' <summary>
    ''' Synchronous decode for callers outside the playback threads, using the same decoder
    ''' dictionary and lock; all outputs are zeroed first, it returns False for a Nothing buffer or
    ''' non-positive length, and when downsampling is off any decode that yields an image returns
    ''' True.
    ''' </summary>
    Public Function GetDecodedVideo(ByVal buffer As Object, ByVal bufferLen As Integer, ByVal FrameWidth As Integer, ByVal FrameHeight As Integer, ByVal IsKey As Boolean, ByVal VideoFormat As MediaShare.FourCCValue, ByVal CameraID As Integer, ByRef DstDispImagePtr As IntPtr, ByRef DstDispImageSize As Integer, ByRef DstDispImageWidth As Integer, ByRef DstDispImageHeight As Integer, ByRef lDispVideoFourcc As MediaShare.FourCCValue, ByRef lDispBpp As Short) As Boolean
        Dim bRet As Boolean = False
        If buffer Is Nothing OrElse (bufferLen <= 0) Then Return bRet
        Dim DispWidth As Integer = 0, DispHeight As Integer = 0
        If IsKey AndAlso FrameWidth > 0 AndAlso FrameHeight > 0 Then
            DispWidth = FrameWidth
            DispHeight = FrameHeight
        End If
        lDispVideoFourcc = 0
        lDispBpp = 24
        DstDispImagePtr = IntPtr.Zero
        DstDispImageSize = 0
        DstDispImageWidth = 0
        DstDispImageHeight = 0
        Dim lDecoder As VI_Decoder = VI.GetDecoder(m_DecoderCollection, 25, 1, VideoFormat, CameraID, DispWidth, DispHeight, IsKey, lDispVideoFourcc, lDispBpp)
        If lDecoder Is Nothing Then Return bRet
        Dim bKeyFrame As Boolean = IsKey
        Dim lLaTime As DateTime = DateTime.Now

        Dim lDispImageSize As Integer
        Dim lDispImage As IntPtr = IntPtr.Zero
        Dim SQ As MediaShare.ScalableQuality = MediaShare.ScalableQuality.High

        If (lDecoder.SrcVideoFcc = CType(&H43324A4D, MediaShare.FourCCValue)) Then
            SQ = lDecoder.ScalableQuality
        End If

        SyncLock m_dLock
            bRet = lDecoder.DecodingOneFrm(buffer, bufferLen, lDispImage, bKeyFrame, lDispImageSize, DispWidth, DispHeight, False, SQ)
            If bRet AndAlso (lDispImageSize > 0) AndAlso (Not lDispImage = IntPtr.Zero) Then
                DstDispImagePtr = lDispImage
                DstDispImageSize = lDispImageSize
                DstDispImageWidth = DispWidth
                DstDispImageHeight = DispHeight

                If (m_bDownSample) Then
                    Try
                        If (DispWidth > 1000) OrElse (DispHeight > 1000) Then
                            bRet = ObtainDownSampledImage(DstDispImagePtr, DstDispImageSize, _
                                                          DstDispImageWidth, DstDispImageHeight, lDispVideoFourcc, lDispBpp, _
                                                          DispWidth, DispHeight, 1)
                            If (bRet) Then
                                DstDispImageWidth = DispWidth
                                DstDispImageHeight = DispHeight
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                Else
                    bRet = True
                End If
            End If
        End SyncLock
        Return bRet
    End Function

#Region "Play Video from Caching into display"
    ''' <summary>
    ''' Display thread body. It keeps a video clock anchored at DisplayTimeAdvanced (video time) and
    ''' LastDisplayTime (wall time): clock = anchor + elapsed wall ms times speed, so 400 ms after
    ''' anchoring at 10:00:00 at speed 2 the clock reads 10:00:00.800 and a frame at .750 is due.
    ''' </summary>
    Private Sub PlayVideoFromCache()
        Dim lCheckPoint As Boolean

        Dim VideoDisplayTime As DateTime
        Dim CamNum As Integer = 0
        Dim bFirst As Boolean = True
        Dim CamID As Integer = 0
        Dim lCacheTime As DateTime
        Dim CurTime As DateTime
        Dim LastDisplayTime As DateTime = New DateTime(0)
        Dim DisplayTimeAdvanced As New DateTime(0)
        Dim dGap As Double = 0
        Dim bWaitingForFrameLoading As Boolean
        While Not m_bStopThread
            bWaitingForFrameLoading = True
            ' Frames are shown only while playing at a non-zero speed with frames cached;
            ' otherwise the anchor follows m_CurDisplayTime so playback resumes from there.
            If Not m_bPause AndAlso (Not (0 = m_CurPlaySpeed)) AndAlso (Not (m_CachingDataList Is Nothing)) AndAlso m_CachingDataList.Count > 0 Then
                If Not m_bDisplayTimeUpdate Then
                    CurTime = DateTime.Now
                    dGap = CurTime.Subtract(LastDisplayTime).TotalMilliseconds
                    ' With no anchor yet the loop restarts immediately, without the 10 ms sleep at
                    ' the bottom.
                    If 0 < DisplayTimeAdvanced.Ticks Then
                        VideoDisplayTime = DisplayTimeAdvanced.AddMilliseconds(dGap * m_CurPlaySpeed)
                        Try
                            ' Forward play takes the earliest cached frame and reverse play the
                            ' latest, removing it from the list while holding the list lock.
                            If (m_CurLF Is Nothing) Then
                                SyncLock m_CachingDataList
                                    Try
                                        If m_CurPlaySpeed > 0 Then
                                            m_CurLF = CType(m_CachingDataList.GetByIndex(0), VISPlayer.LoadingFrame)
                                            m_CachingDataList.RemoveAt(0)
                                        ElseIf m_CurPlaySpeed < 0 Then
                                            CamNum = m_CachingDataList.Count
                                            m_CurLF = CType(m_CachingDataList.GetByIndex(CamNum - 1), VISPlayer.LoadingFrame)
                                            m_CachingDataList.RemoveAt(CamNum - 1)
                                        End If
                                    Catch ex As Exception

                                    End Try
                                End SyncLock
                            End If

                            If Not (m_CurLF Is Nothing) Then
                                lCheckPoint = False
                                ' dvalue2 is the distance from the last shown frame and dValue3
                                ' the distance from the video clock, both in milliseconds.
                                Dim dvalue2 As Double = Math.Abs(m_CurLF.CaptureTime.Subtract(lCacheTime).TotalMilliseconds)
                                Dim dValue3 As Double = Math.Abs(m_CurLF.CaptureTime.Subtract(VideoDisplayTime).TotalMilliseconds)
                                If m_CurPlaySpeed > 0 Then
                                    ' Forward: a frame at or before the clock, or within 100 ms
                                    ' after it, is shown; one 750 ms or more from the last frame
                                    ' or the clock re-anchors the clock and is shown; otherwise it
                                    ' is held. With the clock at 01.000, a frame at 01.080 is
                                    ' shown, at 01.300 (last shown 00.900) it waits, and at 02.000
                                    ' the clock jumps to it.
                                    If (m_CurLF.CaptureTime <= VideoDisplayTime) OrElse dValue3 <= FramePickUpRange Then
                                        lCheckPoint = True
                                        bWaitingForFrameLoading = False
                                    ElseIf dvalue2 >= CachingManager.CatchUpGapThreshold OrElse dValue3 >= CachingManager.CatchUpGapThreshold Then
                                        LastDisplayTime = DateTime.Now
                                        DisplayTimeAdvanced = m_CurLF.CaptureTime
                                        lCheckPoint = True
                                    End If
                                ElseIf m_CurPlaySpeed < 0 Then
                                    ' Reverse mirrors the forward rule, with the clock running
                                    ' backwards and frames at or after it counting as due.
                                    If (m_CurLF.CaptureTime >= VideoDisplayTime) OrElse dValue3 <= FramePickUpRange Then
                                        lCheckPoint = True
                                        bWaitingForFrameLoading = False
                                    ElseIf dvalue2 >= CachingManager.CatchUpGapThreshold OrElse dValue3 >= CachingManager.CatchUpGapThreshold Then
                                        LastDisplayTime = DateTime.Now
                                        DisplayTimeAdvanced = m_CurLF.CaptureTime
                                        lCheckPoint = True
                                    End If
                                End If


                                If lCheckPoint Then
                                    If Not m_bDisplayTimeUpdate Then m_CurDisplayTime = m_CurLF.CaptureTime
                                    ProcessVideo(m_CurLF)
                                    If Not m_CurLF Is Nothing Then
                                        lCacheTime = m_CurLF.CaptureTime
                                        CamID = m_CurLF.CameraID
                                    End If

                                    m_CurLF = Nothing
                                    ' After more than 10 s of wall time since anchoring, the
                                    ' anchor is moved to the frame just shown and the current
                                    ' time, so the clock restarts from what was actually
                                    ' displayed.
                                    If (dGap > 10000) Then
                                        LastDisplayTime = CurTime
                                        DisplayTimeAdvanced = m_CurDisplayTime
                                    End If
                                End If
                            End If
                        Catch ex As Exception

                        End Try
                    Else
                        Continue While
                    End If
                Else
                    ' A pending display update re-anchors the clock and discards any held frame
                    ' without showing anything this pass.
                    DisplayTimeAdvanced = m_CurDisplayTime
                    LastDisplayTime = DateTime.Now
                    lCacheTime = m_CurDisplayTime
                    m_bDisplayTimeUpdate = False
                    m_CurLF = Nothing
                End If
            Else
                DisplayTimeAdvanced = m_CurDisplayTime
                LastDisplayTime = DateTime.Now
                lCacheTime = m_CurDisplayTime
            End If
            ' The 10 ms sleep is skipped after a frame was shown due to the clock, so due frames
            ' are shown back to back.
            If (bWaitingForFrameLoading) Then
                System.Threading.Thread.Sleep(10)
            End If

        End While
        m_DisplayThead = Nothing
    End Sub
#End Region

    ''' <summary>
    ''' Reuses a cached sampler matching width, height, bpp and FourCC, searching from the newest;
    ''' the ratio and method ID are not part of the match. A new sampler keeps the source FourCC and
    ''' bpp as its output format.
    ''' </summary>
    Private Function GetDownSampler(ByVal OrigWidth As Integer, _
                                    ByVal OrigHeight As Integer, _
                                    ByVal SrcFourcc As MediaShare.FourCCValue, _
                                    ByVal SrcBpp As Short, _
                                    ByVal dsRatio As Integer, _
                                    ByVal MethodID As Integer) As DownSampler
        Dim lSampler As DownSampler = Nothing
        If (m_DownSamplerCollection Is Nothing) Then
            m_DownSamplerCollection = New ArrayList()
        End If
        If (m_DownSamplerCollection.Count > 0) Then
            For i As Integer = (m_DownSamplerCollection.Count - 1) To 0 Step -1
                lSampler = CType(m_DownSamplerCollection(i), DownSampler)
                If Not (lSampler Is Nothing) AndAlso (lSampler.OrigWidth = OrigWidth) AndAlso _
                (lSampler.OrigHeight = OrigHeight) AndAlso (lSampler.SrcBpp = SrcBpp) AndAlso _
                (lSampler.SrcFourcc = SrcFourcc) Then
                    Return lSampler
                End If
            Next
        End If
        lSampler = New DownSampler(OrigWidth, OrigHeight, SrcFourcc, SrcBpp, SrcFourcc, SrcBpp, dsRatio, MethodID)
        m_DownSamplerCollection.Add(lSampler)
        Return lSampler
    End Function

    ''' <summary>
    ''' Images smaller than 640x480 in either dimension are returned unchanged with True. Otherwise
    ''' the target is the size shifted right by dsRatio but at least 640x480, e.g. 2560x1440 with
    ''' ratio 1 gives 1280x720; on sampler failure it returns False and leaves the image arguments
    ''' unchanged.
    ''' </summary>
    Private Function ObtainDownSampledImage(ByRef DispImage As IntPtr, _
                                            ByRef DispImageSize As Integer, _
                                            ByVal OrigWidth As Integer, _
                                            ByVal OrigHeight As Integer, _
                                            ByVal SrcFourcc As MediaShare.FourCCValue, _
                                            ByVal SrcBpp As Short, _
                                            ByRef Width As Integer, _
                                            ByRef Height As Integer, _
                                            Optional ByVal dsRatio As Integer = 0, _
                                            Optional ByVal dsMethodID As Integer = 0) As Boolean
        Dim bRet As Boolean = False
        Dim bNeedDownSample As Boolean = False
        If OrigWidth >= 640 AndAlso OrigHeight >= 480 Then bNeedDownSample = True
        If (bNeedDownSample) Then
            Dim lDispImageAddr As IntPtr = IntPtr.Zero
            Dim lDispImageSize As Integer
            Dim lDispImageWidth As Integer
            Dim lDispImageHeight As Integer
            m_DownSampler = GetDownSampler(OrigWidth, OrigHeight, SrcFourcc, SrcBpp, dsRatio, dsMethodID)
            If Not (m_DownSampler Is Nothing) Then
                If (m_DownSampler.GetThumbNailImage(DispImage, DispImageSize, Math.Max(640, OrigWidth >> dsRatio), _
                                            Math.Max(480, OrigHeight >> dsRatio), lDispImageAddr, lDispImageSize, _
                                            lDispImageWidth, lDispImageHeight)) Then
                    DispImage = lDispImageAddr
                    DispImageSize = lDispImageSize
                    Width = lDispImageWidth
                    Height = lDispImageHeight
                    bRet = True
                End If

            End If
        Else
            bRet = True
        End If
        Return bRet
    End Function

    ''' <summary>
    ''' Closes every cached sampler, swallowing exceptions, and always leaves the collection Nothing
    ''' so GetDownSampler recreates it.
    ''' </summary>
    Private Sub CleanDownSamplerCollection()
        If Not (m_DownSamplerCollection Is Nothing) Then
            Dim TmpDownSampler As DownSampler
            Try
                For Each TmpDownSampler In m_DownSamplerCollection
                    If Not (TmpDownSampler Is Nothing) Then
                        TmpDownSampler.Close()
                        TmpDownSampler = Nothing
                    End If
                Next
                m_DownSamplerCollection.Clear()
            Catch ex As Exception

            Finally
                m_DownSamplerCollection = Nothing
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Closes every decoder and empties the dictionary, which itself is kept for reuse.
    ''' </summary>
    Private Sub CleanDecoderCollection()

        If (m_DecoderCollection.Count > 0) Then
            Dim Value As VI_Decoder
            For Each Value In m_DecoderCollection.Values
                Value.Close()
            Next
            m_DecoderCollection.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Playback threads and cachers are released before the decoders, samplers and snapshot buffer
    ''' they may use are closed or freed; any pointer earlier returned by GetMultiCamerasSnapShot is
    ''' invalid afterwards.
    ''' </summary>
    Public Sub Close()
        CachingRelease()
        CleanDecoderCollection()
        CleanDownSamplerCollection()
        If (IntPtr.Zero <> m_SnapShotPtr) Then
            Try
                Marshal.FreeCoTaskMem(m_SnapShotPtr)
            Catch ex As Exception

            Finally
                m_SnapShotPtr = IntPtr.Zero
            End Try
        End If
    End Sub

#Region "Fast Forward and backward play functions"
    ''' <summary>
    ''' Sends one AddFFBRequest command per server, carrying the requested time boxed in
    ''' RequestObject and the speed.
    ''' </summary>
    Private Sub AddNewFFBRequests(ByVal cTime As DateTime, ByVal cPlaySpeed As Single)
        If Not (m_ServerCacherCollection Is Nothing) Then
            If m_ServerCacherCollection.Count = 0 Then
                Return
            End If
            Dim CamCacher As ServerCacher = Nothing
            Dim SPReq As VISPlayer.SPCommandRequest = Nothing

            SyncLock m_ServerCacherCollection
            For Each CamCacher In m_ServerCacherCollection.Values
                SPReq = Nothing
                If Not (CamCacher Is Nothing) Then
                    SPReq = New VISPlayer.SPCommandRequest
                    SPReq.RequestObject = CType(cTime, Object)
                    SPReq.CommandRequestCode = VISPlayer.SPCommandRequestCode.AddFFBRequest
                    SPReq.PlaySpeed = cPlaySpeed
                    RaiseEvent OnNewCommand(CamCacher.ServerID, SPReq)
                End If
            Next
            End SyncLock
        End If
    End Sub
#Region "Determin New ChaseRequest timestamp"
    ''' <summary>
    ''' Asks every cacher for the next frame time from the same cTime and keeps the earliest for
    ''' forward play or the latest for reverse, e.g. 10:00:03 from 10:00:05 and 10:00:03 when going
    ''' forward. If no cacher reports one, cTime is unchanged and False is returned.
    ''' </summary>
    Private Function DetermineNextAvailableFrameTime(ByRef cTime As DateTime, ByVal cPlaySpeed As Single) As Boolean
        Dim bRet As Boolean = False
        Dim t As DateTime
        Dim FramCapTime As DateTime
        Dim CamCacher As ServerCacher = Nothing
        SyncLock m_ServerCacherCollection
        For Each CamCacher In m_ServerCacherCollection.Values
            FramCapTime = cTime
            If Not (CamCacher Is Nothing) AndAlso CamCacher.DetermineNextAvailableFrameTime(FramCapTime, cPlaySpeed) Then
                If 0 = t.Ticks Then
                    t = FramCapTime
                ElseIf (cPlaySpeed > 0) AndAlso (FramCapTime < t) Then
                    t = FramCapTime
                ElseIf (cPlaySpeed < 0) AndAlso (FramCapTime > t) Then
                    t = FramCapTime
                End If
            End If
        Next
        End SyncLock
        If (0 < t.Ticks) Then
            cTime = t
            bRet = True
        End If
        Return bRet
    End Function

#End Region
    ''' <summary>
    ''' FFB thread body: the first pass sends a request at the starting display time, and then every
    ''' 200 ms it finds the next available frame and steps 200 ms times the speed from it, e.g. at
    ''' speed 8 a frame at 10:00:03 gives a request for 10:00:04.600. The speed is reread each pass,
    ''' so dynamic speed changes apply.
    ''' </summary>
    Private Sub FFBRequestProc()
        Dim lAddNewFFBRequest As Boolean
        Dim lastSendTime As DateTime
        Dim CurTime As DateTime
        Dim cGap As Double
        Dim lcPlaySpeed As Single = m_CurPlaySpeed
        lAddNewFFBRequest = False
        Dim dTimeGap As Integer = 200 '200 millsecond, 5 fps.
        Dim dCurTime As DateTime = m_CurDisplayTime
        While (m_DoFFB)
            lAddNewFFBRequest = False
            CurTime = DateTime.Now
            lcPlaySpeed = CurPlaySpeed
            If (lastSendTime.Ticks = 0) Then
                lastSendTime = CurTime
                lAddNewFFBRequest = True
            Else
                cGap = CurTime.Subtract(lastSendTime).TotalMilliseconds
                If (cGap >= dTimeGap) Then
                    lastSendTime = CurTime
                    ' Reverse speeds between -1 and 0 are raised in magnitude to -1, so each
                    ' backward step is at least 200 ms.
                    If (-1 < lcPlaySpeed) AndAlso (lcPlaySpeed < 0) Then
                        lcPlaySpeed = -1
                    End If
                    If (DetermineNextAvailableFrameTime(dCurTime, lcPlaySpeed)) Then
                        dCurTime = dCurTime.AddMilliseconds(dTimeGap * lcPlaySpeed)
                        lAddNewFFBRequest = True
                    End If
                End If
            End If

            If (lAddNewFFBRequest) Then
                AddNewFFBRequests(dCurTime, lcPlaySpeed)
            End If

            VI.ShallowSleep(Math.Max(17, dTimeGap), Not m_DoFFB, 5)
        End While
        m_FFBThread = Nothing  'important for check the thread start point.
    End Sub

    ''' <summary>
    ''' Signals the loop to stop and gives the thread 500 ms before Abort is tried; the field is
    ''' cleared whatever happens.
    ''' </summary>
    Private Sub ReleaseFFBRequestProc()
        m_DoFFB = False
        If Not (m_FFBThread Is Nothing) Then
            Try
                If m_FFBThread.Join(500) = False Then m_FFBThread.Abort(200)
            Catch ex As Exception
                'Not Mandotory step.
            Finally
                'Not mandotory step
                m_FFBThread = Nothing
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Any running FFB thread is stopped first, so at most one is started from here.
    ''' </summary>
    Private Sub StartFFBRequestProc()
        If Not (m_FFBThread Is Nothing) Then ReleaseFFBRequestProc()
        m_DoFFB = True

        m_FFBThread = New Threading.Thread(AddressOf FFBRequestProc)
        m_FFBThread.IsBackground = True
        m_FFBThread.Start()

    End Sub

    ''' <summary>
    ''' Snapshot canvas of 1280x1024 pixels at 3 bytes each, 3932160 bytes, allocated on first use,
    ''' reused by later snapshots and freed in Close.
    ''' </summary>
    Private m_SnapShotPtr As IntPtr
    Private m_SSLen As Integer
    Private m_SSwidth As Integer = 1280
    Private m_SSheight As Integer = 1024
    Public ReadOnly Property SnapShotWidth() As Integer
        Get
            Return m_SSwidth
        End Get
    End Property
    Public ReadOnly Property SnapShotHeight() As Integer
        Get
            Return m_SSheight
        End Get
    End Property
    ''' <summary>
    ''' True only for a positive camera ID whose rectangle is present with positive width and
    ''' height; a missing key throws inside the Try and yields False.
    ''' </summary>
    Private Function GetCamPosition(ByVal lCamID As Integer, ByVal lCamWindowRectList As Dictionary(Of Integer, Rectangle), ByRef lRec As Rectangle) As Boolean
        Dim bRet As Boolean = False
        If (lCamID > 0) AndAlso (Not lCamWindowRectList Is Nothing) AndAlso (lCamWindowRectList.Count > 0) Then
            Try
                lRec = lCamWindowRectList(lCamID)
                If lRec.Width > 0 AndAlso lRec.Height > 0 Then
                    bRet = True
                End If
            Catch ex As Exception

            End Try
        End If
        Return bRet
    End Function
    ''' <summary>
    ''' Copies a tightly packed 3-bytes-per-pixel image row by row into the canvas at (sX, sY). With
    ''' bFlip the block is placed at the vertically mirrored position but its rows keep their order;
    ''' e.g. on a 1280x1024 canvas a 320x240 image at (100, 50) starts at offset 192300, or 2818860
    ''' when flipped.
    ''' </summary>
    Private Function UpdateOneCamImage(ByVal cImage As IntPtr, _
                                       ByVal cImageSize As Integer, _
                                       ByVal sX As Integer, _
                                       ByVal sY As Integer, _
                                       ByVal width As Integer, _
                                       ByVal height As Integer, _
                                       ByVal AllImagesBuf As IntPtr, _
                                       ByVal AllImagesWidth As Integer, _
                                       ByVal AllImagesHeight As Integer, _
                                       ByVal bFlip As Boolean) As Boolean
        If IntPtr.Zero = cImage OrElse IntPtr.Zero = AllImagesBuf Then Return False
        Dim bRet As Boolean = False
        Dim lDstOffset As Integer
        Dim lSrcOffset As Integer
        Dim lDstDataLen As Integer
        Dim lSrcDataLen As Integer
        lSrcDataLen = width * 3
        lSrcOffset = 0
        lDstDataLen = AllImagesWidth * 3
        If bFlip Then
            lDstOffset = (AllImagesHeight - sY - height) * lDstDataLen + sX * 3
        Else
            lDstOffset = sY * lDstDataLen + sX * 3
        End If
        Dim lTmpdstImagePtr As IntPtr
        Dim lTmpsrcImagePtr As IntPtr
        Dim lDataCopyedLen As Integer = 0
        Try
            For i As Integer = 0 To height - 1
                lTmpdstImagePtr = New IntPtr(AllImagesBuf.ToInt64 + lDstOffset)
                lTmpsrcImagePtr = New IntPtr(cImage.ToInt64 + lSrcOffset)
                VI.CopyMemory(lTmpdstImagePtr, lTmpsrcImagePtr, lSrcDataLen)
                lSrcOffset += lSrcDataLen
                lDstOffset += lDstDataLen
            Next
            bRet = True
        Catch ex As Exception

        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' Composes each decoder's last decoded image, scaled to its camera's rectangle, into the
    ''' shared 1280x1024 canvas and returns that buffer, which this class owns and the next call
    ''' overwrites.
    ''' </summary>
    Public Function GetMultiCamerasSnapShot(ByVal lCamWindowRectList As Dictionary(Of Integer, Rectangle), _
                                            ByVal bFlip As Boolean, _
                                            ByRef lSnapShotAddr As IntPtr, ByRef lSnapShotLen As Integer) As Boolean
        Dim bRet As Boolean = False
        lSnapShotAddr = IntPtr.Zero
        lSnapShotLen = 0
        If m_DecoderCollection Is Nothing OrElse m_DecoderCollection.Count = 0 OrElse _
            lCamWindowRectList Is Nothing OrElse lCamWindowRectList.Count = 0 Then
            Return False
        End If
        Dim lDecoder As VI_Decoder = Nothing
        Dim lDS As DownSampler = Nothing
        Dim lDispImageAddr As IntPtr = IntPtr.Zero
        If (m_SnapShotPtr = IntPtr.Zero) Then
            m_SSwidth = 1280 : m_SSheight = 1024
            m_SSLen = m_SSwidth * m_SSheight * 3
            m_SnapShotPtr = Marshal.AllocCoTaskMem(m_SSLen)
        End If
        If (IntPtr.Zero = m_SnapShotPtr) Then Return bRet
        SyncLock m_dLock
        For Each lDecoder In m_DecoderCollection.Values
            Dim DispImage = Nothing
            lDS = Nothing
            lDispImageAddr = IntPtr.Zero
            Dim lDecAddr As Integer = 0
            Dim lDecTotalLen As Integer = 0
            Dim lDecLen As Integer = 0
            Dim lDispImageSize As Integer
            Dim lDispImageWidth As Integer
            Dim lDispImageHeight As Integer

            Dim cSubImagePos As Rectangle
            Dim iCamID As Integer
            Try
                iCamID = lDecoder.CamID
                If (iCamID > 0) AndAlso (lCamWindowRectList.ContainsKey(iCamID)) AndAlso _
                lDecoder.GetPreviousDecodedImage(DispImage, lDecTotalLen, lDecAddr, lDecLen) AndAlso GetCamPosition(iCamID, lCamWindowRectList, cSubImagePos) Then
                    ' The third and fourth outputs of GetPreviousDecodedImage are used as the
                    ' source width and height, with FourCC 0 and 24 bpp.
                    lDS = GetDownSampler(lDecAddr, lDecLen, 0, 24, 1, 0)
                    If (Not lDS Is Nothing) AndAlso (lDS.GetThumbNailImage(DispImage, lDecTotalLen, _
                    cSubImagePos.Width, cSubImagePos.Height, lDispImageAddr, lDispImageSize, _
                    lDispImageWidth, lDispImageHeight)) Then
                        If UpdateOneCamImage(lDispImageAddr, lDispImageSize, _
                            cSubImagePos.X, cSubImagePos.Y, lDispImageWidth, lDispImageHeight, _
                            m_SnapShotPtr, m_SSwidth, m_SSheight, bFlip) Then
                            ' The result reflects the last camera drawn; one failed copy stops the
                            ' loop with False, while cameras without a rectangle or previous image
                            ' are skipped without changing the result.
                            bRet = True
                        Else
                            bRet = False
                            Exit For
                        End If
                    End If
                End If
            Catch ex As Exception

            End Try
        Next
        End SyncLock
        If (bRet) Then
            lSnapShotAddr = m_SnapShotPtr
            lSnapShotLen = m_SSLen
        End If
        Return bRet
    End Function

#End Region


    ''' <summary>
    ''' Holds up to three GOP references for one camera cacher and shares the decoder dictionary it
    ''' is given; Close closes each GOP held and sets it to Nothing, so a second Close finds nothing
    ''' to close.
    ''' </summary>
    Private Class ProgressiveRewindCamLoader
        Private m_CurGop As VideoGOP
        Private m_PrevGop As VideoGOP
        Private m_LoadingGop As VideoGOP
        Private m_CurFrameIndex As Integer
        Private m_CurDecoder As VI_Decoder
        Private m_DecoderList As Dictionary(Of Integer, VI_Decoder)
        Private m_CamCacher As CamCacher
        Public Sub New(ByVal lCamCacher As CamCacher, ByVal lDecoderList As Dictionary(Of Integer, VI_Decoder))
            m_DecoderList = lDecoderList
            m_CamCacher = lCamCacher
        End Sub
        Public Sub Close()
            If Not (m_CurGop Is Nothing) Then
                m_CurGop.Close()
                m_CurGop = Nothing
            End If
            If Not (m_PrevGop Is Nothing) Then
                m_PrevGop.Close()
                m_PrevGop = Nothing
            End If
            If Not (m_LoadingGop Is Nothing) Then
                m_LoadingGop.Close()
                m_LoadingGop = Nothing
            End If
        End Sub

        ''' <summary>
        ''' Returns False whether or not the camera cacher and decoder list are present.
        ''' </summary>
        Public Function LoadOneGop(ByVal cFrameIndex As Integer) As Boolean
            If m_CamCacher Is Nothing OrElse m_DecoderList Is Nothing OrElse m_DecoderList.Count = 0 Then Return False
            Return False
        End Function
    End Class

End Class
#End Region
