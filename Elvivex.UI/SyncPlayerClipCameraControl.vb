' Loads one camera's recorded video for a clip time range from a remote server, buffers the
' compressed frames in a queue and decodes them one at a time for display. The constructor asks
' the server for the recording files that overlap the range and for their frame rates. Callers
' poll bNeedLoadData and call LoadData while it returns True; LoadData fetches each file's
' streaming info and frame time index, then requests frame blocks that ParserStreaming turns into
' queued VideoFrameUnit entries. On the other side, GetOneRecFrame dequeues, decodes and if needed
' downscales a frame, and GetNextLoadFrameTime reports the time of the next queued frame. m_Locker
' guards enqueue and dequeue between the two sides, and Close releases the decoder, downsampler,
' file list and queue.
Imports System.Threading
Imports VI = Elvivex.LIB.VI
Imports Elvivex.LIB

Public Class SyncPlayerClipCameraControl


    ''' <summary>
    ''' Holds one compressed frame taken from a server block, with its source size, codec, target
    ''' output size and timing; ParserStreaming creates these and GetOneRecFrame consumes them.
    ''' </summary>
    Public Class VideoFrameUnit

        Public gDstData As Byte()                    '待显示的图像数据
        Public gOrigData As Byte()                   '解码前的图像数据
        Public gDstDataLen As Integer                '解码后的图像数据
        Public gOrigDataLen As Integer               '解码前的图像数据长度
        Public gWidth As Integer                     '解码前图像宽度
        Public gHeight As Integer                    '解码前图像高度
        Public gDstWidth As Integer                  '输出的目标图像宽度
        Public gDstHeight As Integer                '输出的目标图像高度                
        Public gVideoFcc As MediaShare.FourCCValue   '视频编码类型
        Public gDstVideoFcc As MediaShare.FourCCValue 'Rec 输出的图像编码格式
        ''' <summary>
        ''' ParserStreaming always passes 24 here.
        ''' </summary>
        Public gDstBpp As Short
        Public gFileFrameIndex As Integer           '当前帧在文件中的帧索引号
        Public gFileListIndex As Integer           '当前帧所在文件的ListINdex
        Public gFrameTime As Date                   '当前桢的时间戳
        Public gbIsKeyFrame As Boolean              '是否是关键帧


        ''' <summary>
        ''' Copies only the first OrigDataLen bytes of OrigData into a new array, so the caller may
        ''' reuse its buffer for the next frame; the decoded data starts empty and is filled only by
        ''' AddDstFrame.
        ''' </summary>
        Public Sub New(ByVal OrigData As Byte(), ByVal OrigDataLen As Integer, ByVal OrigW As Integer, ByVal OrigH As Integer, ByVal bIsKeyFrm As Boolean, _
                       ByVal DstW As Integer, ByVal DstH As Integer, ByVal captureTime As Date, ByVal FrameIndex As Integer, _
                       ByVal videofcc As MediaShare.FourCCValue, ByVal RecVideoFcc As MediaShare.FourCCValue, ByVal bpp As Short, ByVal FileListIndex As Integer)

            '原始图像数据
            gOrigData = New Byte(OrigDataLen - 1) {}
            Array.Copy(OrigData, 0, Me.gOrigData, 0, OrigDataLen)
            gOrigDataLen = OrigDataLen
            gDstData = Nothing
            gDstDataLen = 0

            gbIsKeyFrame = bIsKeyFrm
            gWidth = OrigW
            gHeight = OrigH

            gDstWidth = DstW
            gDstHeight = DstH
            gFrameTime = captureTime
            gVideoFcc = videofcc
            gDstVideoFcc = RecVideoFcc

            gDstBpp = bpp
            gFileFrameIndex = FrameIndex
            gFileListIndex = FileListIndex
        End Sub

        '如果发现显示图像的尺寸和原始的目标尺寸不符，则更新目标数据和尺寸；
        Public Sub AddDstFrame(ByVal DstDataAddr As IntPtr, ByVal DstDataLen As Integer, ByVal DstW As Integer, ByVal DstH As Integer)
            ' A null address or a non-positive length leaves the existing decoded data untouched.
            If IntPtr.Zero = DstDataAddr Then
                Return
            End If
            If 0 >= DstDataLen Then
                Return
            End If

            ' The buffer is reallocated to exactly DstDataLen bytes and the unmanaged bytes are
            ' copied in, so gDstData never refers to caller memory.
            ReDim gDstData(DstDataLen - 1)
            System.Runtime.InteropServices.Marshal.Copy(DstDataAddr, gDstData, 0, DstDataLen)
            gDstDataLen = DstDataLen

            ' Size is updated only for positive dimensions; the copy above has already happened,
            ' so a call with a zero width keeps the new data but the old size.
            If DstW <= 0 OrElse DstH <= 0 Then
                Return
            End If

            If DstW <> gDstWidth OrElse DstH <> gDstHeight Then
                gDstWidth = DstW
                gDstHeight = DstH
            End If

        End Sub

    End Class

  
    Private m_CamID As Int32                               '摄像头ID
    Private m_LSI As LocalServerItem                   '摄像头所在的服务器IPAddress:port:Userid:PWD
    Private m_VideoFileList As List(Of VISPlayer.SP_VideoFileEx) '摄像头所在的时间段的回放文件列表

    ''' <summary>
    ''' Clip bounds; GetFileList may narrow them to the first file's start and the last file's end.
    ''' </summary>
    Private m_StartTime As Date
    Private m_EndTime As Date
    Private m_cVideoFile As VISPlayer.SP_VideoFileEx      '摄像头当前正在下载流信息的文件
    ''' <summary>
    ''' Filled by Get43UpServerFileStreamingInfo: an Int64 start tick count followed by Int32
    ''' millisecond offsets per frame, read by GetFrameTime.
    ''' </summary>
    Private m_cInx As Byte()                           '当前文件的索引信息
    Private m_FileListIndex As Integer                 '当前下载的文件是文件列表中的第几个文件；
    ''' <summary>
    ''' -1 means no frame of the current file has been loaded, so the next block request starts at
    ''' frame 0.
    ''' </summary>
    Private m_LastLoadFrameIndex As Integer            '最后加载的图像号
    ''' <summary>
    ''' Set before each streaming-info request and cleared only after that reply parses, so LoadData
    ''' repeats the request for the same file on the next call after a failure.
    ''' </summary>
    Private m_bFileInfoPending As Boolean = False
    Private m_LastLoadTime As Date                     '当前加载时间；    
    Private m_DownSampler As DownSampler               '下采样控件                       
    Private m_DstWidth As Integer                      '目标图像宽度
    Private m_DstHeight As Integer                     '目标图像高度
    Private m_Decoder As VI_Decoder                    '解码器
    ''' <summary>
    ''' bNeedLoadData stops asking for data once the queue holds this many frames.
    ''' </summary>
    Private m_cQueueThreshold As Integer = 20          '控制队列长度
    ''' <summary>
    ''' Holds VideoFrameUnit objects; ParserStreaming enqueues under the writer lock and
    ''' GetOneRecFrame dequeues under the reader lock.
    ''' </summary>
    Private m_VideoFrameQueue As Queue                '队列
    Private m_bReachEndOfClip As Boolean                '是否加载到当前clip的结束时间；
    ''' <summary>
    ''' Set by GetOneRecFrame; while it is False, GetNextLoadFrameTime keeps reporting the time
    ''' stored by ParserStreaming.
    ''' </summary>
    Private m_bNeedUpdateNextLoadTime As Boolean = False      '用于控制是否更新下次加载时间；
    ''' <summary>
    ''' A zero tick count means not yet set; ParserStreaming then takes the first parsed frame's
    ''' time.
    ''' </summary>
    Private m_NextLoadTime As Date                     '下次加载时间；
    Private m_Locker As ReaderWriterLock               '进行数据加载读写的锁的控制；
    ''' <summary>
    ''' Stays 0 unless the frame-rate reply gives a file a positive rate; otherwise the highest file
    ''' rate rounded up and clamped to 1..60.
    ''' </summary>
    Private m_RoundedMaxFrameRate As Integer           '向上取整的最大帧率

    Public ReadOnly Property RoundedMaxFrameRate As Integer
        Get
            Return m_RoundedMaxFrameRate
        End Get
    End Property


    Public ReadOnly Property CamerID As Integer
        Get
            Return Me.m_CamID
        End Get
    End Property

    ''' <summary>
    ''' Set True by ParserStreaming, by bNeedLoadData, or when there are no files; nothing in this
    ''' class resets it to False after construction.
    ''' </summary>
    Public ReadOnly Property bReachEndOfClip As Boolean
        Get
            Return m_bReachEndOfClip
        End Get
    End Property
    ''' <summary>
    ''' The queue is created before any check, so queue methods work even for an empty range; when
    ''' sTime is not before eTime the file list stays Nothing and every public method then treats
    ''' the clip as having no data.
    ''' </summary>
    Public Sub New(ByVal camID As Int32, ByVal lsi As LocalServerItem, ByVal sTime As Date, ByVal eTime As Date, ByVal DstWidth As Integer, ByVal DstHeight As Integer)
        Me.m_Decoder = Nothing
        Me.m_DownSampler = Nothing
        Me.m_VideoFileList = Nothing
        Me.m_cVideoFile = Nothing
        Me.m_cInx = Nothing
        Me.m_FileListIndex = 0
        Me.m_LastLoadFrameIndex = -1
        Me.m_LSI = lsi
        m_CamID = camID

        m_VideoFrameQueue = Nothing
        m_StartTime = sTime
        m_EndTime = eTime
        m_DstWidth = DstWidth
        m_DstHeight = DstHeight
        m_bReachEndOfClip = False
        m_VideoFrameQueue = New Queue
        If sTime >= eTime Then
            Return
        End If

        ' The reader-writer lock is created only when GetFileList returns True.
        If GetFileList(sTime, eTime) Then
            m_Locker = New ReaderWriterLock
        End If

    End Sub

    ''' <summary>
    ''' Makes two server requests: the first returns the camera's recording files for the session at
    ''' sTime, and those overlapping the clip are deep-copied into m_VideoFileList; the second
    ''' fetches rate, size and codec for all chosen files in one batch. Returns False when the first
    ''' reply is missing, unreadable or empty; once it holds files, the result stays True whether or
    ''' not any file overlaps or the second reply parses.
    ''' </summary>
    Private Function GetFileList(ByVal sTime As Date, ByVal eTime As Date) As Boolean
        Dim bRet As Boolean = False

        Dim cVideoFile As VISPlayer.SP_VideoFileEx = Nothing
        Dim VideoFileList As List(Of VISPlayer.SP_VideoFile) = Nothing
        Dim i As Integer
        Dim nMaxFrameRate As Integer = -1
        Dim bOK As Boolean
        Dim cmdHeader As New CommonCMDHeader
        cmdHeader.IntParameter1 = Me.m_CamID
        cmdHeader.IntParameter2 = 1000
        cmdHeader.StrParameter1 = sTime.Ticks.ToString
        Dim bRequest As Byte()
        bRequest = VI.SetRequestHeaderObj(VITypes.ClientType.CSClient, VITypes.CommandCodes.FM_GETVIDEOSESSION, Me.m_LSI.UserName, Me.m_LSI.Password, Me.m_LSI.UID, cmdHeader)
        Dim aReturn As Byte() = VI.GetRemoteRequest(Me.m_LSI.IPAddress, bRequest, Me.m_LSI.Port)

        ' The list is reused and cleared, so a repeated call never keeps files from an earlier
        ' range.
        If Me.m_VideoFileList Is Nothing Then
            Me.m_VideoFileList = New List(Of VISPlayer.SP_VideoFileEx)
        Else
            Me.m_VideoFileList.Clear()
        End If

        Try
            If Not aReturn Is Nothing Then
                VideoFileList = DirectCast(VISerialization.DeserializeObject(aReturn, 0, aReturn.Length), List(Of VISPlayer.SP_VideoFile))

                If Not VideoFileList Is Nothing AndAlso VideoFileList.Count > 0 Then

                    For i = 0 To VideoFileList.Count - 1
                        '只要文件的开始点在结束时间之前，结束点在开始时间之后，就是所要的文件；
                        If VideoFileList(i).StartTime <= Me.m_EndTime AndAlso VideoFileList(i).EndTime >= Me.m_StartTime Then
                            ' Example: for a clip of 10:00 to 11:00, a file running 09:50 to 10:05
                            ' is kept, while one ending at 09:59 is not.
                            cVideoFile = New VISPlayer.SP_VideoFileEx
                            cVideoFile.DeepCopyFromBase(VideoFileList(i))
                            Me.m_VideoFileList.Add(cVideoFile)                          '选择此文件
                        End If
                    Next
                    bRet = True
                Else
                    '此处VideoFileList如果为Nothing或没有文件，可能是：
                    'a). 这段时间该摄像头没有文件；
                    'b). 这段时间有文件，但文件没有传回；
                    bOK = False
                    Return bOK
                End If
            End If

        Catch ex As Exception
        End Try

        ' File names are joined with ';' in list order, so the reply can refer to each file by its
        ' Int16 position in the list.
        If Me.m_VideoFileList.Count > 0 Then
            '还要进一步获得文件的Frame;
            cmdHeader.IntParameter1 = Me.m_CamID
            cmdHeader.StrParameter1 = ""
            cmdHeader.StrParameter1 = Me.m_VideoFileList(0).FileName
            For i = 1 To Me.m_VideoFileList.Count - 1
                cmdHeader.StrParameter1 = cmdHeader.StrParameter1 & ";" & Me.m_VideoFileList(i).FileName
            Next


            bRequest = VI.SetRequestHeaderObj(VITypes.ClientType.CSClient, VITypes.CommandCodes.FM_GETVIDEOSESSIONFRAMERATE_Batch, Me.m_LSI.UserName, Me.m_LSI.Password, Me.m_LSI.UID, cmdHeader)
            aReturn = VI.GetRemoteRequest(Me.m_LSI.IPAddress, bRequest, Me.m_LSI.Port)

            '返回的需要是（索引（Index[i]）-FrameRate-FrameWidth-FrameHeight-Fcc（2+4+4+4+4）
            If Not aReturn Is Nothing AndAlso aReturn.Length >= 18 Then
                Dim nIndex As Integer = 0
                Dim nFileIndex As Integer
                Dim nFrameRate As Integer

                Try
                    Do While nIndex < aReturn.Length
                        nFileIndex = BitConverter.ToInt16(aReturn, nIndex)
                        nIndex += 2

                        ' An index outside the list skips the remaining 16 bytes of that record
                        ' instead of applying it.
                        If nFileIndex >= 0 AndAlso nFileIndex < Me.m_VideoFileList.Count Then
                            nFrameRate = BitConverter.ToInt32(aReturn, nIndex)
                            nIndex += 4

                            ' The server sends rates in thousandths: 25000 becomes 25.0 and 12500
                            ' becomes 12.5.
                            Me.m_VideoFileList(nFileIndex).FrameRate = nFrameRate / 1000
                            ' nMaxFrameRate keeps the rounded-up highest rate clamped to 1..60;
                            ' with files at 12.5 and 25 fps it becomes 13, then 25.
                            If nMaxFrameRate < Me.m_VideoFileList(nFileIndex).FrameRate Then
                                nMaxFrameRate = CInt(Math.Min(60, Math.Max(1, Math.Ceiling(Me.m_VideoFileList(nFileIndex).FrameRate))))
                            End If

                            Me.m_VideoFileList(nFileIndex).Width = BitConverter.ToInt32(aReturn, nIndex)
                            nIndex += 4
                            Me.m_VideoFileList(nFileIndex).Height = BitConverter.ToInt32(aReturn, nIndex)
                            nIndex += 4

                            Me.m_VideoFileList(nFileIndex).VideoFcc = CType(BitConverter.ToInt32(aReturn, nIndex), MediaShare.FourCCValue)
                            nIndex += 4
                        Else
                            nIndex += 16
                        End If


                    Loop

                    '2012-05-10:  Fix Bug:这里要同时设置开始结束时间
                    If Me.m_StartTime < Me.m_VideoFileList(0).StartTime Then
                        Me.m_StartTime = Me.m_VideoFileList(0).StartTime
                    End If

                    If Me.m_EndTime > Me.m_VideoFileList(Me.m_VideoFileList.Count - 1).EndTime Then
                        Me.m_EndTime = Me.m_VideoFileList(Me.m_VideoFileList.Count - 1).EndTime
                    End If
                    If nMaxFrameRate > 0 Then
                        Me.m_RoundedMaxFrameRate = nMaxFrameRate
                    End If

                    bRet = True
                Catch ex As Exception
                    Dim i1 As Byte = 0

                End Try

            End If

        End If

        Return bRet

    End Function


    ''' <summary>
    ''' Frame 0 is always StartTime. With an index of at least 8 bytes, frame i's offset is the
    ''' Int32 at byte 4*i+4, so frame 1 reads bytes 8–11 just after the 8-byte start ticks and frame
    ''' 3 reads bytes 16–19. Without an index the time comes from the rate: frame 50 at 25 fps is
    ''' StartTime plus 2000 ms.
    ''' </summary>
    Private Function GetFrameTime(ByVal cInx As Byte(), ByVal FrameIndex As Integer, ByVal StartTime As Date, FrameRate As Double) As Date
        Dim ctime As Date
        Try
            If 0 = FrameIndex Then
                ctime = StartTime
                Return ctime
            End If

            If cInx Is Nothing OrElse cInx.Length < 8 Then
                If FrameRate > 0 Then
                    ctime = StartTime.AddMilliseconds(1000.0 * FrameIndex / FrameRate)
                End If
            Else
                ctime = StartTime.AddMilliseconds(BitConverter.ToInt32(cInx, 4 * FrameIndex + 4))
            End If

        Catch ex As Exception
        End Try

        ' If the rate is not positive, or the offset lies past the end of the index, the default
        ' Date with zero ticks is returned.
        Return ctime

    End Function


    ''' <summary>
    ''' Parses a block reply: an Int32 total length that must equal the array length, an Int16 frame
    ''' count, then from byte 6 one record per frame made of an Int32 record length counting its own
    ''' 8-byte header, an Int32 frame index and length-8 bytes of compressed data. Each accepted
    ''' frame is timed with GetFrameTime and enqueued under the writer lock.
    ''' </summary>
    Private Function ParserStreaming(ByVal aReturn As Byte()) As Boolean
        Dim bRet As Boolean = False

        If aReturn.Length < 10 Then
            Return bRet
        End If

        Dim bufTotalLen As Int32 = BitConverter.ToInt32(aReturn, 0)
        Dim nFrameCount As Int16 = BitConverter.ToInt16(aReturn, 4)
        Dim nBFlagLen As Integer
        Dim i As Integer
        Dim nFrameIndex As Integer
        Dim nIndex As Integer = 6
        Dim bIsKeyFrm As Boolean
        Dim ctime As Date
        Dim pBflag As Byte() = Nothing

        Dim cVideoFrameUnit As VideoFrameUnit = Nothing

        ' A length mismatch rejects the whole block and enqueues nothing.
        If bufTotalLen = aReturn.Length Then
            ' Any exception while walking the records stops parsing and returns False, but frames
            ' already enqueued stay in the queue.
            Try
                For i = 1 To nFrameCount
                    bIsKeyFrm = False
                    bufTotalLen = BitConverter.ToInt32(aReturn, nIndex)
                    nBFlagLen = bufTotalLen - 8
                    nFrameIndex = BitConverter.ToInt32(aReturn, nIndex + 4)
                    If nBFlagLen > 0 Then
                        ' The payload buffer is shared across records and only grown, which works
                        ' because VideoFrameUnit copies just nBFlagLen bytes out of it.
                        If pBflag Is Nothing OrElse pBflag.Length < nBFlagLen Then
                            ReDim pBflag(nBFlagLen - 1)
                        End If
                        Array.Copy(aReturn, nIndex + 8, pBflag, 0, nBFlagLen)
                    End If

                    ' Frame index values of 67108864 or more are skipped, though nIndex still
                    ' advances past them below.
                    If nFrameIndex < 67108864 Then
                        ' Values carrying &H3000000 or &H1000000 mark key frames and are reduced
                        ' to the plain index: &H3000005 gives key frame 5 and &H1000007 gives key
                        ' frame 7.
                        If nFrameIndex >= &H3000000 Then
                            bIsKeyFrm = True
                            nFrameIndex -= &H3000000
                        ElseIf nFrameIndex >= &H1000000 Then
                            bIsKeyFrm = True
                            nFrameIndex -= &H1000000
                        End If

                        '可能需要更新下次加载时间;更新的时间在数组中；
                        ctime = GetFrameTime(Me.m_cInx, nFrameIndex, m_cVideoFile.StartTime, m_cVideoFile.FrameRate)

                        '不需要考虑这里的m_bNeedUpdateNextLoadTime，不管队列没当前的状况，如果是第一个，就应该用这里的;
                        If Me.m_NextLoadTime.Ticks = 0 Then
                            Me.m_NextLoadTime = ctime
                        End If

                        ' Progress is recorded even for a frame past the clip end, so
                        ' bNeedLoadData and LoadData see the last frame read.
                        Me.m_LastLoadTime = ctime
                        Me.m_LastLoadFrameIndex = nFrameIndex
                        ' The first frame later than m_EndTime ends the clip: it is not enqueued
                        ' and the rest of the block is ignored, yet the method still returns True.
                        If Me.m_LastLoadTime > Me.m_EndTime Then
                            Me.m_bReachEndOfClip = True
                            Exit For
                        End If

                        '请求的数据能够正常的放入队列的；
                        cVideoFrameUnit = New VideoFrameUnit(pBflag, nBFlagLen, Me.m_cVideoFile.Width, Me.m_cVideoFile.Height, _
                                                             bIsKeyFrm, Me.m_DstWidth, Me.m_DstHeight, ctime, nFrameIndex, _
                                                             Me.m_cVideoFile.VideoFcc, MediaShare.FourCCValue.YUY2, 24, Me.m_FileListIndex)

                        Try
                            ' AcquireWriterLock waits until the lock is granted. If it throws,
                            ' the outer Catch drops this frame. The inner Finally is never
                            ' entered, so no release is attempted.
                            Me.m_Locker.AcquireWriterLock(Timeout.Infinite)
                            Try
                                Me.m_VideoFrameQueue.Enqueue(cVideoFrameUnit)
                            Catch ex As Exception
                            Finally
                                Me.m_Locker.ReleaseWriterLock()
                            End Try
                        Catch ex As Exception
                        End Try


                    End If
                    ' nIndex advances by the record's own length, so records of different sizes
                    ' follow each other directly.
                    nIndex += bufTotalLen
                Next
                bRet = True
            Catch ex As Exception
            End Try
        End If

        Return bRet

    End Function

    '判断是否需要加载数据
    '规则：
    '1：队列数 小于队列阈值，看其是否已经到达结尾，如果是，则不装数据，否则返回True
    '2：队列数 大于 队列阈值，则不加数据；
    Public Function bNeedLoadData() As Boolean
        Dim bRet As Boolean = False

        '如果该摄像头没有FILE，也就是控件没有任何图像，不会再加载任何数据；
        If Me.m_VideoFileList Is Nothing OrElse Me.m_VideoFileList.Count = 0 Then
            Me.m_bReachEndOfClip = True
            Return False
        End If

        If m_bReachEndOfClip Then
            Return bRet     '加载数据线程停止运行；
        ElseIf Me.m_VideoFrameQueue.Count = 0 Then
            Return True     '加载数据线程继续运行；
        Else
            If Me.m_VideoFrameQueue.Count < Me.m_cQueueThreshold Then
                bRet = True
            End If

            If bRet Then

                If Me.m_LastLoadTime >= Me.m_EndTime Then                '不要严格控制这个时间，有可能队列中还有时间超过ClipTimeSpan.EndTime的数据；
                    bRet = False
                    m_bReachEndOfClip = True

                ElseIf Me.m_FileListIndex = Me.m_VideoFileList.Count - 1 AndAlso Me.m_LastLoadFrameIndex >= Me.m_cVideoFile.TotalFrames - 1 Then
                    bRet = False
                    m_bReachEndOfClip = True

                End If
            End If

            Return bRet

        End If

    End Function

    ''' <summary>
    ''' Each call does at most one block fetch: it picks the file to read, fetches and parses its
    ''' streaming info when that file is new or an earlier info request failed, then requests the
    ''' frames after m_LastLoadFrameIndex up to the file's last frame and hands the reply to
    ''' ParserStreaming.
    ''' </summary>
    Public Sub LoadData()
        Dim bResult As Boolean = False      '不需要下载数据
        Dim aReturn As Byte()
        Dim bRequest As Byte()
        Dim bNeedReqFileInfo As Boolean

        If Me.m_VideoFileList Is Nothing Then
            Return
        End If

        '如果该摄像头已经没有文件，就不会再进到这里了；
        If Me.m_VideoFileList.Count = 0 Then
            Return
        Else
            bNeedReqFileInfo = False

            If Me.m_VideoFrameQueue Is Nothing Then
                Me.m_VideoFrameQueue = New Queue
            End If

            '第一件事，需要确定是否：1，是第一次加载数据，即当前控件的下载帧序列从哪开始；2，是否前面的数据已经全部加载完成，需要装载下一个文件；
            Try
                ' On the first call the first file is chosen and frame numbering starts at 0.
                If Me.m_cVideoFile Is Nothing Then       '第一次下载
                    Me.m_cVideoFile = Me.m_VideoFileList(0)
                    If m_cVideoFile Is Nothing Then
                        Return
                    Else
                        bNeedReqFileInfo = True
                        Me.m_LastLoadFrameIndex = -1        '需要从0号帧开始发送；
                    End If
                Else
                    If Me.m_bFileInfoPending Then
                        bNeedReqFileInfo = True
                    ElseIf Me.m_FileListIndex < Me.m_VideoFileList.Count AndAlso Me.m_LastLoadFrameIndex >= Me.m_cVideoFile.TotalFrames - 1 Then
                        Me.m_FileListIndex += 1
                        Me.m_cVideoFile = Me.m_VideoFileList(Me.m_FileListIndex)
                        If Me.m_cVideoFile Is Nothing Then
                            Return
                        Else
                            bNeedReqFileInfo = True
                        End If
                    End If
                End If

            Catch ex As Exception
                Return
            End Try

            Dim cmdHeader As New CommonCMDHeader

            '请求流信息；
            '首先是发送播放的FileInxBuffer（resBuffer）;
            '同时要设置好请求文件的第一个frame号：nLastFrameIndex=-1，表示从0开始，如果正常播放，需要根据nLastFrameIndex随时调整第一帧号；

            If bNeedReqFileInfo Then

                Dim i As Integer
                ' The pending flag is set before the request, so any early Return below leaves it
                ' set and the next call repeats the info request for the same file.
                Me.m_bFileInfoPending = True
                Try
                    cmdHeader.StrParameter1 = Me.m_cVideoFile.FileName
                    cmdHeader.IntParameter1 = Me.m_CamID

                    bRequest = VI.SetRequestHeaderObj(VITypes.ClientType.CSClient, VITypes.CommandCodes.FM_GETVFILESTREAMINGINFO, Me.m_LSI.UserName, Me.m_LSI.Password, Me.m_LSI.UID, cmdHeader)
                    aReturn = VI.GetRemoteRequest(Me.m_LSI.IPAddress, bRequest, Me.m_LSI.Port)
                    If aReturn Is Nothing OrElse aReturn.Length <= 4 Then
                        Return
                    End If

                    '这里是图像解码的时候，各个文件的实际长宽；
                    '这段时间所有的文件的尺寸是一致的；
                    If Not Get43UpServerFileStreamingInfo(aReturn, Me.m_cVideoFile, Me.m_cInx) Then
                        Return
                    End If
                    Me.m_bFileInfoPending = False


                    ' Each new file starts from frame 0 unless the clip start falls inside the
                    ' first file and a matching frame is found below.
                    Me.m_LastLoadFrameIndex = -1
                    ' Only the first file is searched for a start frame; later files play from
                    ' frame 0.
                    If Me.m_FileListIndex = 0 AndAlso Me.m_StartTime > Me.m_cVideoFile.StartTime Then
                        For i = 1 To Me.m_cVideoFile.TotalFrames - 1
                            Dim cTime As Date = GetFrameTime(Me.m_cInx, i, Me.m_cVideoFile.StartTime, Me.m_cVideoFile.FrameRate)
                            '修正了原来逻辑不清，导致跳播3~4帧的问题
                            If Me.m_StartTime.Subtract(cTime).TotalMilliseconds <= 100 OrElse cTime >= Me.m_StartTime Then
                                Me.m_LastLoadFrameIndex = Math.Max(0, Math.Min(Me.m_cVideoFile.TotalFrames - 1, i)) - 1
                                Exit For
                            End If
                        Next
                    End If

                Catch ex As Exception
                End Try

            End If

            '以后不需要再查找每个文件的起始点；
            cmdHeader.IntParameter1 = Me.m_LastLoadFrameIndex + 1
            ' The block request spans from the frame after the last loaded one to the file's final
            ' frame; StrParameter3 carries the camera ID, the total frame count and 0, separated
            ' by ';'.
            cmdHeader.IntParameter2 = Me.m_cVideoFile.TotalFrames - 1
            cmdHeader.IntParameter3 = -1
            cmdHeader.StrParameter1 = Me.m_cVideoFile.FileName
            cmdHeader.StrParameter2 = ""
            cmdHeader.StrParameter3 = Me.m_CamID & ";" & Me.m_cVideoFile.TotalFrames & ";0"
            bRequest = VI.SetRequestHeaderObj(VITypes.ClientType.CSClient, VITypes.CommandCodes.FM_GETVFILESTREAMINGBLOCK, Me.m_LSI.UserName, Me.m_LSI.Password, Me.m_LSI.UID, cmdHeader)
            aReturn = VI.GetRemoteRequest(Me.m_LSI.IPAddress, bRequest, Me.m_LSI.Port)

            ' A missing reply leaves the queue unchanged, and the next call repeats the same
            ' request because m_LastLoadFrameIndex did not move.
            If Not aReturn Is Nothing Then
                bResult = ParserStreaming(aReturn)
            End If

        End If

    End Sub


    '解析服务器返回的文件流信息
    '但：需要规定的是,每个文件内每帧都关键帧，所以lastFrameIndex在文件去VISplayer内部已经处理，不需要再预先告诉；
    Private Function Get43UpServerFileStreamingInfo(ByVal aRetBuf As Byte(), ByRef cVideoFile As VISPlayer.SP_VideoFileEx, ByRef pInx As Byte()) As Boolean
        ' The fixed header is six Int32 fields, 24 bytes: width, height, frame rate in
        ' thousandths, total frames, file format and GOP size. Optional panorama fields, a 2-byte
        ' audio flag with audio details, and the frame time index follow.
        If aRetBuf Is Nothing OrElse aRetBuf.Length < 24 Then
            Return False
        End If

        Dim bRet As Boolean = False
        Dim nIndex As Integer = 0

        Try
            cVideoFile.Width = BitConverter.ToInt32(aRetBuf, nIndex)  '4
            nIndex += 4

            cVideoFile.Height = BitConverter.ToInt32(aRetBuf, nIndex)  '8
            nIndex += 4

            ' The rate is clamped to 0.1..60 fps: 25000 gives 25, 0 gives 0.1 and 120000 gives 60.
            cVideoFile.FrameRate = Math.Max(0.1, Math.Min(60, BitConverter.ToInt32(aRetBuf, nIndex) / 1000))     '12
            nIndex += 4

            ' The interval is at least 16.67 ms, which is 1000/60; at 25 fps it is 40 ms.
            cVideoFile.FrameInterval = Math.Max(16.666666666666668, 1000 / cVideoFile.FrameRate)

            '7.12版数据中，返回的 FrameInterval是错误的，使用Framerate计算
            cVideoFile.TotalFrames = BitConverter.ToInt32(aRetBuf, nIndex)               '16
            nIndex += 4

            ' The file format code is mapped to a FourCC, and that FourCC decides at the end
            ' whether the file is accepted.
            cVideoFile.VideoFcc = MediaShare.FileFormat2Fourcc(CType(BitConverter.ToInt32(aRetBuf, nIndex), VITypes.FileFormat))        '20
            nIndex += 4

            'VIS8.3.T.2.8：
            '1：除了PV系列Geo 20，其他摄像头的GopSize存储方式在3个字节，前面一个字节表示摄像头的lensType( 0：PTZ:1,20001/2:2,8001/2:3,)，如果全景，则这个字节大于0，<=3，否则等于0；
            '2：如果摄像头是4000,8000,10000,14000,20001的，还跟随4个字节（bMainStream:Byte+空（Byte:对应20001没有主辅码流，所以这个参数不考虑： 另三个都是3个字节的XItem)
            '后面可能还有一个字节表示视频的音频信息（不为0时，表明有音频信息）
            Dim nGopSize As Integer = BitConverter.ToInt32(aRetBuf, nIndex)      '24
            nIndex += 4

            Dim ePInxType As IPCType.PanoramaCameraType = IPCType.PanoramaCameraType.None
            Dim nXItem As Integer
            ' When the GOP size reaches &H1000000, its top byte carries a lens type, kept only
            ' when it is 1 to 3, and the low 24 bits are the real GOP size: &H0200001E gives type
            ' 2 and GOP 30.
            If nGopSize >= &H1000000 Then
                '最高位1个byte带回 szInfo.lensType:
                Dim temp As Integer = (nGopSize And &HFF000000) >> 24
                If temp > 0 AndAlso temp <= 3 Then
                    ePInxType = CType(temp, IPCType.PanoramaCameraType)
                End If
                '清零：
                nGopSize = nGopSize And &HFFFFFF
            End If
            cVideoFile.GopSize = nGopSize

            ' Each branch reads its Int32 fields into locals and advances nIndex by 12, 8 or 4
            ' bytes, so the audio flag below starts at the right offset.
            If ePInxType <> IPCType.PanoramaCameraType.None Then
                Try
                    Select Case ePInxType
                        Case IPCType.PanoramaCameraType.PTZ
                            nXItem = BitConverter.ToInt32(aRetBuf, nIndex)
                            nIndex += 4

                            Dim PInx2Bit As Integer
                            PInx2Bit = BitConverter.ToInt32(aRetBuf, nIndex)
                            nIndex += 4

                            Dim PInx3Bit As Integer
                            PInx3Bit = BitConverter.ToInt32(aRetBuf, nIndex)
                            nIndex += 4

                        Case IPCType.PanoramaCameraType.Panorama360
                            Dim PInx1Bit As Integer
                            PInx1Bit = BitConverter.ToInt32(aRetBuf, nIndex)
                            nIndex += 4

                            Dim PInx4Bit As Integer
                            PInx4Bit = BitConverter.ToInt32(aRetBuf, nIndex)
                            nIndex += 4

                        Case IPCType.PanoramaCameraType.Panorama180, IPCType.PanoramaCameraType.GigaView,
                            IPCType.PanoramaCameraType.Panorama8001H, IPCType.PanoramaCameraType.Panorama2001H2

                            Dim PInxMainStream As Integer
                            PInxMainStream = BitConverter.ToInt32(aRetBuf, nIndex)
                            nIndex += 4

                    End Select
                Catch ex As Exception

                End Try
            End If

            Dim nAudioInfo As Int16 = BitConverter.ToInt16(aRetBuf, nIndex)
            nIndex += 2

            ' Only a flag of exactly 1 means audio; the audio block then takes 28 bytes: five
            ' Int16 format fields, four Int32 fields and a final Int16.
            If 1 = nAudioInfo Then
                cVideoFile.bHasAudio = True
                cVideoFile.WaveFormat.nChannels = BitConverter.ToInt16(aRetBuf, nIndex)         '2字节
                nIndex += 2

                cVideoFile.WaveFormat.wBitsPerSample = BitConverter.ToInt16(aRetBuf, nIndex)                '2字节
                nIndex += 2

                cVideoFile.WaveFormat.cbSize = BitConverter.ToInt16(aRetBuf, nIndex)                    '2字节
                nIndex += 2

                cVideoFile.WaveFormat.wFormatTag = BitConverter.ToInt16(aRetBuf, nIndex)                '2字节
                nIndex += 2

                cVideoFile.WaveFormat.nBlockAlign = BitConverter.ToInt16(aRetBuf, nIndex)               '2字节
                nIndex += 2

                cVideoFile.WaveFormat.nSamplesPerSec = BitConverter.ToInt32(aRetBuf, nIndex)            '4字节
                nIndex += 4

                cVideoFile.WaveFormat.nAvgBytesPerSec = BitConverter.ToInt32(aRetBuf, nIndex)           '4字节
                nIndex += 4

                cVideoFile.TotalAudioSamples = BitConverter.ToInt32(aRetBuf, nIndex)             '4字节
                nIndex += 4

                cVideoFile.TotalDurationInMs = BitConverter.ToInt32(aRetBuf, nIndex)                     '4字节
                nIndex += 4

                cVideoFile.NumDelayedFrames = BitConverter.ToInt16(aRetBuf, nIndex)                             '2字节
                nIndex += 2

            Else
                cVideoFile.bHasAudio = False
            End If

            '2012-5-2:增加视频文件起始联合时间标签和所有pInx的多媒体文件时间的扩展帧
            If aRetBuf.Length > nIndex Then
                ReDim pInx(aRetBuf.Length - nIndex - 1)
                Array.Copy(aRetBuf, nIndex, pInx, 0, pInx.Length)
                ' The file's StartTime and EndTime are overwritten only when the index is longer
                ' than 8 bytes; an out-of-range tick value throws into the Catch and the old times
                ' are kept.
                If pInx.Length > 8 Then
                    Try
                        Dim cTime2 As Date
                        Dim cTime As Date = New Date(BitConverter.ToInt64(pInx, 0))
                        cTime2 = cTime.AddMilliseconds(BitConverter.ToInt32(pInx, pInx.Length - 4))
                        cVideoFile.StartTime = cTime
                        cVideoFile.EndTime = cTime2
                    Catch ex As Exception
                    End Try
                End If
            Else
                ' With no trailing bytes the index is cleared, so GetFrameTime falls back to the
                ' frame rate.
                pInx = Nothing
            End If

            ' The result is True only for the twelve codec values listed here; any other codec
            ' makes LoadData return before requesting frames, leaving the info request pending.
            If cVideoFile.VideoFcc = 827739479 OrElse cVideoFile.VideoFcc = 844516695 OrElse cVideoFile.VideoFcc = 861293911 OrElse cVideoFile.VideoFcc = 1482049860 OrElse cVideoFile.VideoFcc = 1145656920 OrElse cVideoFile.VideoFcc = 875967048 OrElse cVideoFile.VideoFcc = 859189832 OrElse cVideoFile.VideoFcc = 877676886 OrElse cVideoFile.VideoFcc = 1196444237 OrElse cVideoFile.VideoFcc = 1196447821 OrElse cVideoFile.VideoFcc = 1280333901 OrElse cVideoFile.VideoFcc = 1380997197 Then

                bRet = True
            End If
        Catch ex As Exception
            bRet = False
        End Try

        Return bRet

    End Function


    ''' <summary>
    ''' Asks for a new decoder when none exists, or when the new size differs from both the
    ''' decoder's frame size and its reference size; matching either pair keeps the current decoder.
    ''' </summary>
    Private Function NeedUpdateDecoder(ByVal NewWidth As Integer, ByVal NewHeight As Integer) As Boolean

        Dim bRet As Boolean = False
        If Me.m_Decoder Is Nothing Then
            bRet = True
        Else
            '13.11.13 bug fix
            If Me.m_Decoder.FrameWidth <> NewWidth OrElse Me.m_Decoder.FrameHeight <> NewHeight Then
                If Me.m_Decoder.RefWidth <> NewWidth OrElse Me.m_Decoder.RefHeight <> NewHeight Then
                    bRet = True
                End If
            End If
        End If

        Return bRet

    End Function

    ''' <summary>
    ''' Releases the downsampler along with the old decoder, so after a size change GetOneRecFrame
    ''' builds a new downsampler for the new decoded size. Returns False when MediaShare.GetDecoder
    ''' yields Nothing, which leaves no decoder.
    ''' </summary>
    Private Function UpdateDecoder(ByVal NewWidth As Integer, ByVal NewHeight As Integer, ByVal srcvideoFcc As MediaShare.FourCCValue, ByVal dstvideoFcc As MediaShare.FourCCValue) As Boolean
        Dim bRet As Boolean = False

        Me.ReleaseProcessors()

        '新建NewWidth x NewHeight的解码器；
        Me.m_Decoder = MediaShare.GetDecoder(NewWidth, NewHeight, 24, 24, srcvideoFcc, dstvideoFcc, 1, 1, VI_Decoder.CodecsType.FfmpegCodec, True, False)

        If Not Me.m_Decoder Is Nothing Then
            bRet = True
        End If

        Return bRet
    End Function


    '解码成RGB图像，然后控件使用的
    '根据播放时间获得一帧图像，然后解码，这时候相当于一次性加载缓冲数据到解码队列；然后再一帧帧取队列的数据，返回调用者；
    Public Function GetOneRecFrame(ByRef lRecDataAddr As IntPtr, ByRef lRecDataLen As Integer, ByRef lRecW As Integer, ByRef lRecH As Integer, ByRef lCaptureTime As Date) As Boolean
        ' Returns True only when a frame was dequeued, decoded, and either already had the target
        ' size or was downscaled to it; lRecDataAddr then points at decoder or downsampler output.
        If Me.m_VideoFileList Is Nothing OrElse Me.m_VideoFileList.Count = 0 Then
            Return False
        End If

        Dim bRet As Boolean = False
        Dim pDstAddr As IntPtr = IntPtr.Zero
        Dim nDstLen, nDStWidth, nDstHeight, nThumbWidth, nThumbHeight As Integer
        Dim bDeStretched As Boolean
        Dim quality As MediaShare.ScalableQuality = MediaShare.ScalableQuality.Low      '调用者指定

        Dim cVideoFrameUnit As VideoFrameUnit = Nothing
        bDeStretched = False


        If Not Me.m_VideoFrameQueue Is Nothing AndAlso Me.m_VideoFrameQueue.Count > 0 Then
            Try
                ' The reader lock waits at most 50 ms; a timeout throws into the Catch and leaves
                ' no frame, so the call returns False.
                Me.m_Locker.AcquireReaderLock(50)
                cVideoFrameUnit = DirectCast(Me.m_VideoFrameQueue.Dequeue, VideoFrameUnit)

            Catch ex As Exception
            Finally
                If Me.m_Locker.IsReaderLockHeld Then Me.m_Locker.ReleaseReaderLock()
            End Try
        End If

        If Not cVideoFrameUnit Is Nothing Then
            ' The decoder follows the frame's source size and is rebuilt before decoding when that
            ' size changes; a failed rebuild returns False and drops this already dequeued frame.
            If Me.NeedUpdateDecoder(cVideoFrameUnit.gWidth, cVideoFrameUnit.gHeight) Then
                If Not UpdateDecoder(cVideoFrameUnit.gWidth, cVideoFrameUnit.gHeight, cVideoFrameUnit.gVideoFcc, cVideoFrameUnit.gDstVideoFcc) Then
                    Return bRet
                End If
            End If

            If Not Me.m_Decoder Is Nothing Then
                ' The decoder's own quality setting is passed in, replacing the Low default above.
                quality = Me.m_Decoder.ScalableQuality
                If Me.m_Decoder.DecodingOneFrm(cVideoFrameUnit.gOrigData, cVideoFrameUnit.gOrigDataLen, _
                                               lRecDataAddr, cVideoFrameUnit.gbIsKeyFrame, lRecDataLen, _
                                               nDStWidth, nDstHeight, False, quality) Then
                    ' Decoded output already at the target size is returned as is.
                    If nDStWidth = cVideoFrameUnit.gDstWidth AndAlso nDstHeight = cVideoFrameUnit.gDstHeight Then
                        lRecW = nDStWidth
                        lRecH = nDstHeight
                        bRet = True
                    Else
                        ' The downsampler is created once, from the first decoded size that needed
                        ' scaling, and reused until ReleaseProcessors clears it.
                        If Me.m_DownSampler Is Nothing Then
                            Me.m_DownSampler = New DownSampler(nDStWidth, nDstHeight, Me.m_Decoder.RecVideoFcc, Me.m_Decoder.RecBpp, Me.m_Decoder.RecVideoFcc, Me.m_Decoder.RecBpp, 0, 0)
                        End If

                        ' On success the decoder's buffer is replaced by the thumbnail buffer and
                        ' its size; on failure the method returns False although lRecDataAddr
                        ' already points at decoded data.
                        If Me.m_DownSampler.GetThumbNailImage(lRecDataAddr, lRecDataLen, _
                                                              cVideoFrameUnit.gDstWidth, cVideoFrameUnit.gDstHeight, _
                                                              pDstAddr, nDstLen, nThumbWidth, nThumbHeight) Then
                            lRecDataAddr = pDstAddr
                            lRecDataLen = nDstLen
                            lRecW = nThumbWidth
                            lRecH = nThumbHeight
                            bRet = True
                        End If
                    End If

                    ' The capture time is set whenever decoding succeeds, even when downscaling
                    ' failed.
                    lCaptureTime = cVideoFrameUnit.gFrameTime
  
                End If
 
            End If
        End If
        ' Set after every call, including ones that found the queue empty, so GetNextLoadFrameTime
        ' reads the front of the queue from then on; this class never clears the flag.
        m_bNeedUpdateNextLoadTime = True

        Return bRet

    End Function

    '根据GetOneRecFrame的情况，我们得到了下一个解码的时间nTime，再次告诉控件，开始解码文件的位置
    Public Function GetNextLoadFrameTime(ByRef nTime As Date, ByRef bNoMoreFrames As Boolean) As Boolean

        ' Returns True with a time only while frames are queued; with an empty queue it returns
        ' False and sets bNoMoreFrames once the clip end was reached. Before the first
        ' GetOneRecFrame call the time is the first parsed frame's time stored by ParserStreaming;
        ' afterwards it is the front frame's time.
        If Me.m_VideoFileList Is Nothing OrElse Me.m_VideoFileList.Count = 0 Then
            bNoMoreFrames = True
            Return False
        End If

        Dim bRet As Boolean = False
        Dim cVideoFrameUnit As VideoFrameUnit = Nothing
        bNoMoreFrames = False

        If Me.m_VideoFrameQueue Is Nothing OrElse Me.m_VideoFrameQueue.Count = 0 Then
            If m_bReachEndOfClip Then   '如果队列已经为空，并且到了结尾，控件没有必要再加载多的数据了；
                bNoMoreFrames = True
            End If
            Return bRet

        Else
            If Me.m_bNeedUpdateNextLoadTime Then
                ' Peek leaves the frame queued, so the next GetOneRecFrame returns the frame whose
                ' time is reported here.
                cVideoFrameUnit = DirectCast(Me.m_VideoFrameQueue.Peek, VideoFrameUnit)
                If Not cVideoFrameUnit Is Nothing Then
                    Me.m_NextLoadTime = cVideoFrameUnit.gFrameTime
                End If
            End If

            nTime = Me.m_NextLoadTime
            bRet = True
            Return bRet
        End If
    End Function

 
    ''' <summary>
    ''' Closes the downsampler, then the decoder; each field is set to Nothing in Finally even when
    ''' Close throws, so later calls recreate them.
    ''' </summary>
    Private Sub ReleaseProcessors()
        '1：当前的Decofder;
        '2：DownSampler
        If Not Me.m_DownSampler Is Nothing Then
            Try
                Me.m_DownSampler.Close()
            Catch ex As Exception
            Finally
                Me.m_DownSampler = Nothing
            End Try
        End If

        If Not Me.m_Decoder Is Nothing Then
            Try
                Me.m_Decoder.Close()
            Catch ex As Exception
            Finally
                Me.m_Decoder = Nothing
            End Try
        End If

    End Sub

    ''' <summary>
    ''' After Close the file list is Nothing, so bNeedLoadData returns False and marks the end,
    ''' LoadData and GetOneRecFrame return at once, and GetNextLoadFrameTime reports no more frames.
    ''' </summary>
    Public Sub Close()
        Me.ReleaseProcessors()

        If Not Me.m_VideoFileList Is Nothing Then
            Me.m_VideoFileList.Clear()
            Me.m_VideoFileList = Nothing
        End If

        If Not Me.m_VideoFrameQueue Is Nothing Then
            m_VideoFrameQueue.Clear()
            m_VideoFrameQueue = Nothing
        End If

    End Sub


End Class
