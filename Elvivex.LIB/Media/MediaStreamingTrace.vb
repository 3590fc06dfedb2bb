''' <summary>
''' State of one recorded file streamed from the server: what the file holds, how far it has
''' come, which frame is shown, and the pacing of display and progress updates.
''' </summary>
Public Class MediaStreamingTrace
    Public StreamingWidth As Integer
    Public StreamingHeight As Integer
    Public ScalableWidth As Integer
    Public ScalableHeight As Integer
    Public StreamingFrameRate As Double = 25
    Public StreamingTotalFrameNumber As Integer
    Public StreamingVideoFormat As VITypes.FileFormat
    Public VideoFourCC As MediaShare.FourCCValue
    Public StreamingMaxQueueNumber As Integer = 200
    Public StreamingNeedSearchKeyFrame As Boolean
    Public GopSize As Integer = 1
    Public NumDelayedFrames As Integer
    Public Duration As Integer
    Public TotalDurationInMs As Integer
    Public HasAudio As Boolean
    Public SrcAudioWF As MediaShare.WAVEFORMATEX
    Public TotalAudioSamples As Integer
    Public CurrentDisplayIndex As Integer
    Public CurrentFrameIndex As Integer
    Public bIsBufferReady As Boolean
    Public bIsFileDownloaded As Boolean
    Public bIsRecording As Boolean
    Public bForceNewStreamingPosFlag As Boolean
    Public bForcePauseStreamingFlag As Boolean
    Public NewStreamingPosAudioSampleIndex As Integer = -1

    Private m_LastDisplay As DateTime = DateTime.MinValue
    Private m_LastIndicator As DateTime = DateTime.MinValue
    Private m_LastTrackBar As DateTime = DateTime.MinValue

    ''' <summary>Milliseconds between frames at the file's own rate.</summary>
    Public ReadOnly Property FrameInterval() As Double
        Get
            Return 1000.0 / Math.Max(0.1, StreamingFrameRate)
        End Get
    End Property

    ''' <summary>
    ''' True when the next frame is due. Its distance from the shown one comes from the file's
    ''' time offsets where they cover it (the start's ticks, then an Int32 of milliseconds per
    ''' later frame: frame k's at byte (k + 1) * 4), else from the frame rate; play speed s shows
    ''' 2^s times as fast.
    ''' </summary>
    Public Function OKtoDisplay(Optional ByVal timeOffsets() As Byte = Nothing, Optional ByVal playSpeed As Integer = 0) As Boolean
        Dim interval As Double = FrameInterval
        Dim i As Integer = CurrentDisplayIndex
        If timeOffsets IsNot Nothing AndAlso i >= 0 AndAlso (i + 3) * 4 <= timeOffsets.Length Then
            Dim d As Integer = BitConverter.ToInt32(timeOffsets, (i + 2) * 4) - If(i = 0, 0, BitConverter.ToInt32(timeOffsets, (i + 1) * 4))
            If d > 0 Then interval = d
        End If
        interval /= Math.Pow(2, playSpeed)
        Dim now As DateTime = DateTime.Now
        If now.Subtract(m_LastDisplay).TotalMilliseconds < interval Then Return False
        m_LastDisplay = now
        Return True
    End Function

    ''' <summary>True at most once every ms milliseconds.</summary>
    Public Function OKtoIndicator(ByVal ms As Integer) As Boolean
        Return Due(m_LastIndicator, ms)
    End Function

    ''' <summary>The track bar follows at most twice a second.</summary>
    Public Function OKtoRefreshTrackBar() As Boolean
        Return Due(m_LastTrackBar, 500)
    End Function

    Private Shared Function Due(ByRef last As DateTime, ByVal ms As Integer) As Boolean
        Dim now As DateTime = DateTime.Now
        If now.Subtract(last).TotalMilliseconds < ms Then Return False
        last = now
        Return True
    End Function

    ''' <summary>A new speed starts its pacing from now.</summary>
    Public Sub ResetDisplayInterval(ByVal playSpeed As Integer)
        m_LastDisplay = DateTime.Now
    End Sub

    ''' <summary>Requests go on from the frame shown now.</summary>
    Public Sub ResetRequestFrameNumber()
        CurrentFrameIndex = CurrentDisplayIndex
    End Sub
End Class
