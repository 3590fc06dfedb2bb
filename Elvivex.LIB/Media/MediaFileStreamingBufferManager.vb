''' <summary>
''' The frames and sound samples of a recorded file as they arrive from the server, by index.
''' It answers which frames are there, finds key frames and whole GOPs, and tells what to request
''' next.
''' </summary>
Public Class MediaFileStreamingBufferManager

    Public Enum StreamBufferControlMsg
        Succeed = 0
        READY = 0
        BFM_Success = 0
        NotReceived = 1
    End Enum

    Protected m_Frames As New SortedDictionary(Of Integer, VideoFrame)
    Protected m_Audio As New Dictionary(Of Integer, Byte())
    Protected m_TotalFrames As Integer
    Protected m_TotalAudio As Integer
    Protected ReadOnly m_Lock As New Object
    Private m_DownloadManager As MediaFileStreamingDownLoadManager

    ''' <summary>Set while data of an earlier file is being dropped.</summary>
    Public ClearOldDownloadedFile As Boolean

    Public Sub UpdateMediaFileParams(ByVal totalFrames As Integer, ByVal totalAudioSamples As Integer)
        m_TotalFrames = totalFrames
        m_TotalAudio = totalAudioSamples
    End Sub

    Public Sub AddOneFrame(ByVal data() As Byte, ByVal index As Integer, ByVal len As Integer, ByVal bKey As Boolean)
        If data Is Nothing OrElse index < 0 Then Exit Sub
        Dim f As New VideoFrame
        f.AddArray2Array(data, 0, Math.Min(len, data.Length), bKey, DateTime.Now, index, Nothing)
        SyncLock m_Lock
            m_Frames(index) = f
        End SyncLock
    End Sub

    Public Sub AddOneAudioSample(ByVal data() As Byte, ByVal len As Integer, ByVal index As Integer)
        If data Is Nothing OrElse index < 0 Then Exit Sub
        Dim b(Math.Min(len, data.Length) - 1) As Byte
        Array.Copy(data, b, b.Length)
        SyncLock m_Lock
            m_Audio(index) = b
        End SyncLock
    End Sub

    ''' <summary>Every frame and sample of the file is here.</summary>
    Public ReadOnly Property IsFileDownloaded() As Boolean
        Get
            SyncLock m_Lock
                Return m_TotalFrames > 0 AndAlso m_Frames.Count >= m_TotalFrames AndAlso m_Audio.Count >= m_TotalAudio
            End SyncLock
        End Get
    End Property

    Public Function IsCurFrameReceived(ByVal index As Integer) As Boolean
        SyncLock m_Lock
            Return m_Frames.ContainsKey(index)
        End SyncLock
    End Function

    Public Function IsCurAudioSampleReceived(ByVal index As Integer) As Boolean
        SyncLock m_Lock
            Return m_Audio.ContainsKey(index)
        End SyncLock
    End Function

    ''' <summary>A copy of the frame, which the caller may close; the buffer keeps its own.</summary>
    Public Function GetOneFrame(ByVal index As Integer, ByRef frm As VideoFrame) As StreamBufferControlMsg
        Dim f As VideoFrame = Nothing
        SyncLock m_Lock
            If m_Frames.TryGetValue(index, f) Then
                frm = New VideoFrame
                frm.AddArray2Array(f.MyDataObject, 0, f.MyDataLen, f.IsKey, f.CaptureTime, f.FrameIndex, f.Tag)
                Return StreamBufferControlMsg.Succeed
            End If
        End SyncLock
        frm = Nothing
        Return StreamBufferControlMsg.NotReceived
    End Function

    Public Function GetOneAudioSample(ByVal index As Integer, ByRef data() As Byte, ByRef len As Integer) As StreamBufferControlMsg
        SyncLock m_Lock
            If m_Audio.TryGetValue(index, data) Then
                len = data.Length
                Return StreamBufferControlMsg.READY
            End If
        End SyncLock
        data = Nothing
        len = 0
        Return StreamBufferControlMsg.NotReceived
    End Function

    ''' <summary>
    ''' The received key frame nearest to index: at or before it, or with bForward at or after it.
    ''' index becomes that frame's index.
    ''' </summary>
    Public Function SearchKeyFrame(ByVal bForward As Boolean, ByRef index As Integer, ByVal bReceivedOnly As Boolean) As Boolean
        SyncLock m_Lock
            Dim best As Integer = -1
            For Each kv In m_Frames
                If Not kv.Value.IsKey Then Continue For
                If bForward Then
                    If kv.Key >= index Then best = kv.Key : Exit For
                Else
                    If kv.Key > index Then Exit For
                    best = kv.Key
                End If
            Next
            If best < 0 Then Return False
            index = best
            Return True
        End SyncLock
    End Function

    ''' <summary>The next received key frame after index (before it when not bForward).</summary>
    Public Function SearchAllKeyFrames(ByVal bForward As Boolean, ByRef index As Integer) As Boolean
        Dim i As Integer = If(bForward, index + 1, index - 1)
        If i < 0 Then Return False
        If Not SearchKeyFrame(bForward, i, True) Then Return False
        index = i
        Return True
    End Function

    ''' <summary>
    ''' The key frame for showing frame index: the one at or before it, or with bNext the one
    ''' after it. bFirst tells whether it is the file's first key frame.
    ''' </summary>
    Public Function GetKeyFrame(ByVal bNext As Boolean, ByRef index As Integer, ByRef frm As VideoFrame, ByRef bFirst As Boolean, ByVal bReceivedOnly As Boolean) As Boolean
        Dim i As Integer = If(bNext, index + 1, index)
        If Not SearchKeyFrame(bNext, i, bReceivedOnly) Then Return False
        If GetOneFrame(i, frm) <> StreamBufferControlMsg.Succeed Then Return False
        Dim first As Integer = 0
        bFirst = SearchKeyFrame(True, first, True) AndAlso first = i
        index = i
        Return True
    End Function

    ''' <summary>
    ''' The GOP holding frame index: its key frame and the received frames after it up to the next
    ''' key frame or gap.
    ''' </summary>
    Public Function GetOneGop(ByVal index As Integer, ByRef gop As VideoGOP) As StreamBufferControlMsg
        Dim k As Integer = index
        If Not SearchKeyFrame(False, k, True) Then Return StreamBufferControlMsg.NotReceived
        Dim g As New VideoGOP
        SyncLock m_Lock
            Dim f As VideoFrame = Nothing
            Dim i As Integer = k
            While m_Frames.TryGetValue(i, f) AndAlso (i = k OrElse Not f.IsKey)
                g.AddNew(f)
                i += 1
            End While
        End SyncLock
        If g.EndFrameIndex < index Then Return StreamBufferControlMsg.NotReceived
        gop = g
        Return StreamBufferControlMsg.Succeed
    End Function

    ''' <summary>
    ''' The next frame to ask for from index: the first one not yet received, or -2 when all up to
    ''' the end are here. With bRunEnd, the last received frame of the run starting at index
    ''' instead (-1 when index itself is missing).
    ''' </summary>
    Public Function GetRequestFrameNumber(ByVal index As Integer, ByVal bRunEnd As Boolean) As Integer
        SyncLock m_Lock
            Return NextMissing(m_Frames.ContainsKey(index), index, m_TotalFrames, Function(i) m_Frames.ContainsKey(i), bRunEnd)
        End SyncLock
    End Function

    Public Function GetRequestAudioSampleNumber(ByVal index As Integer, ByVal bRunEnd As Boolean) As Integer
        SyncLock m_Lock
            Return NextMissing(m_Audio.ContainsKey(index), index, m_TotalAudio, Function(i) m_Audio.ContainsKey(i), bRunEnd)
        End SyncLock
    End Function

    Private Shared Function NextMissing(ByVal hasFirst As Boolean, ByVal index As Integer, ByVal total As Integer, ByVal has As Func(Of Integer, Boolean), ByVal bRunEnd As Boolean) As Integer
        If bRunEnd AndAlso Not hasFirst Then Return -1
        Dim i As Integer = Math.Max(0, index)
        While has(i)
            i += 1
        End While
        If bRunEnd Then Return i - 1
        If total > 0 AndAlso i >= total Then Return -2
        Return i
    End Function

    ''' <summary>The read side of this buffer as the synchronized player uses it.</summary>
    Public ReadOnly Property FileStreamingDownloadManager() As MediaFileStreamingDownLoadManager
        Get
            If m_DownloadManager Is Nothing Then m_DownloadManager = New MediaFileStreamingDownLoadManager(Me)
            Return m_DownloadManager
        End Get
    End Property

    Public Sub Close()
        SyncLock m_Lock
            For Each f As VideoFrame In m_Frames.Values
                f.Close()
            Next
            m_Frames.Clear()
            m_Audio.Clear()
        End SyncLock
    End Sub
End Class

''' <summary>
''' The synchronized player's view of a streaming buffer: frames and sound by index, and the key
''' frame to start from.
''' </summary>
Public Class MediaFileStreamingDownLoadManager
    Private ReadOnly m_Buffer As MediaFileStreamingBufferManager

    Public Sub New(ByVal buffer As MediaFileStreamingBufferManager)
        m_Buffer = buffer
    End Sub

    Public Function GetOneFrame(ByVal index As Integer, ByRef frm As VideoFrame) As Boolean
        Return m_Buffer.GetOneFrame(index, frm) = MediaFileStreamingBufferManager.StreamBufferControlMsg.Succeed
    End Function

    Public Function IsCurFrameExist(ByVal index As Integer) As Boolean
        Return m_Buffer.IsCurFrameReceived(index)
    End Function

    Public Function GetOneAudioSample(ByVal index As Integer, ByRef data() As Byte, ByRef len As Integer) As Boolean
        Return m_Buffer.GetOneAudioSample(index, data, len) = MediaFileStreamingBufferManager.StreamBufferControlMsg.READY
    End Function

    ''' <summary>count samples from index joined, as far as they are all here.</summary>
    Public Function GetOneAudioSamples(ByVal index As Integer, ByVal count As Integer, ByRef data() As Byte, ByRef len As Integer) As Boolean
        Dim ms As New IO.MemoryStream
        For i As Integer = index To index + count - 1
            Dim b() As Byte = Nothing, n As Integer
            If Not GetOneAudioSample(i, b, n) Then Return False
            ms.Write(b, 0, n)
        Next
        data = ms.ToArray()
        len = data.Length
        Return len > 0
    End Function

    ''' <summary>
    ''' The key frame at or before index (after it with bForward); bChanged tells whether that
    ''' moved index.
    ''' </summary>
    Public Function SearchKeyFrame(ByVal bForward As Boolean, ByRef index As Integer, ByRef bChanged As Boolean, ByVal bReceivedOnly As Boolean) As Boolean
        Dim i As Integer = index
        If Not m_Buffer.SearchKeyFrame(bForward, i, bReceivedOnly) Then Return False
        bChanged = (i <> index)
        index = i
        Return True
    End Function

    ''' <summary>Whether frame index is here and a key frame; else the key frame before it.</summary>
    Public Function SearchValidKeyFrame(ByRef index As Integer, ByRef isKey As Boolean, ByVal bReceivedOnly As Boolean) As Boolean
        Dim f As VideoFrame = Nothing
        If GetOneFrame(index, f) AndAlso f.IsKey Then
            isKey = True
            Return True
        End If
        isKey = False
        Return m_Buffer.SearchKeyFrame(False, index, bReceivedOnly)
    End Function
End Class
