Imports System.Threading

''' <summary>
''' Plays a local clip: a thread takes the frames of a video core in order, at the clip's rate
''' times the play speed (negative plays backwards), between the clip start and end marks, and
''' draws each into the panel. A track bar given to it (Value, Maximum) follows the frame shown
''' and tells where a seek goes.
''' </summary>
Public Class GeneralLocalPlayer
    Private ReadOnly m_Core As VideoCoreBase
    Private ReadOnly m_Display As VIDisplay
    Private ReadOnly m_Handle As IntPtr
    Private ReadOnly m_TrackBar As Control
    Private ReadOnly m_FrameMs As Double
    Private m_Thread As Thread
    Private m_Playing As Boolean
    Private m_ClipStart As Integer
    Private m_ClipEnd As Integer
    Private m_Left, m_Top, m_Width, m_Height As Integer

    Public CurPlaySpeed As Double = 1.0
    Public PlayStartFrameIndex As Integer
    Public CurDisplayFrameIndex As Integer
    ''' <summary>Part of the frame shown, in pixels; empty for the whole frame.</summary>
    Public CurSrcRect As Rectangle

    Public Sub New(ByVal core As VideoCoreBase, ByVal display As VIDisplay, ByVal panel As Control, Optional ByVal trackBar As Control = Nothing)
        m_Core = core
        m_TrackBar = trackBar
        m_Display = display
        m_Handle = panel.Handle
        m_FrameMs = 1000.0 / Math.Max(0.1, core.FrameRate)
        m_ClipEnd = Math.Max(0, core.SrcTotalFrames - 1)
        m_Width = panel.Width
        m_Height = panel.Height
    End Sub

    ''' <summary>Where in the panel the picture goes; while not playing the frame is drawn there again.</summary>
    Public Sub UpdateDisplayParam(ByVal panelW As Integer, ByVal panelH As Integer, ByVal left As Integer, ByVal top As Integer, ByVal w As Integer, ByVal h As Integer)
        m_Left = left
        m_Top = top
        m_Width = If(w > 0, w, panelW)
        m_Height = If(h > 0, h, panelH)
        If Not m_Playing Then ShowFrame(CurDisplayFrameIndex)
    End Sub

    Public Sub SetPlaySpeed(ByVal speed As Double)
        If speed <> 0 Then CurPlaySpeed = speed
    End Sub

    Public Sub SetClipStart(ByVal index As Integer)
        m_ClipStart = Math.Max(0, Math.Min(index, m_ClipEnd))
        If CurDisplayFrameIndex < m_ClipStart Then PlayStartFrameIndex = m_ClipStart
    End Sub

    Public Sub SetClipEnd(ByVal index As Integer)
        m_ClipEnd = Math.Max(m_ClipStart, Math.Min(index, m_Core.SrcTotalFrames - 1))
    End Sub

    ''' <summary>Part of the frame to show, in 0..1 of each side.</summary>
    Public Sub SetNormalizedROI(ByVal x As Double, ByVal y As Double, ByVal w As Double, ByVal h As Double)
        CurSrcRect = New Rectangle(CInt(x * m_Core.Width), CInt(y * m_Core.Height), CInt(w * m_Core.Width), CInt(h * m_Core.Height))
    End Sub

    Public Sub ResetNormalizedROI()
        CurSrcRect = Rectangle.Empty
    End Sub

    Public Sub Play()
        If m_Playing Then Exit Sub
        CurDisplayFrameIndex = Math.Max(m_ClipStart, Math.Min(m_ClipEnd, PlayStartFrameIndex))
        m_Playing = True
        m_Thread = New Thread(AddressOf PlayLoop)
        m_Thread.IsBackground = True
        m_Thread.Start()
    End Sub

    Public Sub PausePlay()
        m_Playing = False
        VI.CloseThread(m_Thread, 1000)
        PlayStartFrameIndex = CurDisplayFrameIndex
    End Sub

    Public Sub StopPlay()
        PausePlay()
        CurDisplayFrameIndex = m_ClipStart
        PlayStartFrameIndex = m_ClipStart
        ShowFrame(m_ClipStart)
    End Sub

    ''' <summary>Pauses and moves n frames (back when negative) inside the clip marks.</summary>
    Public Sub StepFrame(ByVal n As Integer)
        PausePlay()
        ShowFrame(Math.Max(m_ClipStart, Math.Min(m_ClipEnd, CurDisplayFrameIndex + n)))
        PlayStartFrameIndex = CurDisplayFrameIndex
    End Sub

    Public Sub MoveRefresh()
        ShowFrame(CurDisplayFrameIndex)
    End Sub

    Public Sub TrackBarMouseDown()
        PausePlay()
    End Sub

    ''' <summary>Shows frame index while the slider moves; a negative index the slider's frame.</summary>
    Public Sub TrackBarMove(ByVal index As Integer)
        ShowFrame(Math.Max(m_ClipStart, Math.Min(m_ClipEnd, If(index < 0, TrackBarFrame(), index))))
    End Sub

    ''' <summary>Ends a slider drag: play goes on from the slider's frame; with bShow it is shown at once.</summary>
    Public Sub TrackBarMouseUp(ByVal bShow As Boolean)
        PlayStartFrameIndex = Math.Max(m_ClipStart, Math.Min(m_ClipEnd, TrackBarFrame()))
        If bShow Then ShowFrame(PlayStartFrameIndex)
    End Sub

    ''' <summary>The frame the slider points at, the one shown without a slider.</summary>
    Private Function TrackBarFrame() As Integer
        Dim tb As Object = m_TrackBar
        If tb Is Nothing OrElse tb.Maximum <= 0 Then Return CurDisplayFrameIndex
        Return CInt(m_Core.SrcTotalFrames * tb.Value / tb.Maximum)
    End Function

    Public Sub CloseAll()
        PausePlay()
        m_Display.Close()
        m_Core.Close()
    End Sub

    Private Sub PlayLoop()
        Dim sw As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
        While m_Playing
            Dim started As Double = sw.Elapsed.TotalMilliseconds
            ShowFrame(CurDisplayFrameIndex)
            Dim nextIndex As Integer = CurDisplayFrameIndex + If(CurPlaySpeed < 0, -1, 1)
            If nextIndex > m_ClipEnd OrElse nextIndex < m_ClipStart Then
                m_Playing = False
                Exit While
            End If
            Dim wait As Double = m_FrameMs / Math.Abs(CurPlaySpeed) - (sw.Elapsed.TotalMilliseconds - started)
            If wait > 0 Then Thread.Sleep(CInt(wait))
            If m_Playing Then CurDisplayFrameIndex = nextIndex
        End While
    End Sub

    Private Sub ShowFrame(ByVal index As Integer)
        Dim p As IntPtr, n As Integer, key As Boolean
        If Not m_Core.GetOneFrame(index, VideoCoreBase.ReturnImageFormat.RGB24, p, n, key) Then Exit Sub
        CurDisplayFrameIndex = index
        If m_TrackBar IsNot Nothing AndAlso m_TrackBar.IsHandleCreated AndAlso m_Core.SrcTotalFrames > 0 Then
            Dim tb As Object = m_TrackBar
            m_TrackBar.BeginInvoke(New MethodInvoker(Sub() tb.Value = CLng(index * tb.Maximum / m_Core.SrcTotalFrames)))
        End If
        Dim w As Integer = m_Core.ScaleDecWidth, h As Integer = m_Core.ScaleDecHeight
        m_Display.Draw(p, n, m_Handle, m_Left, m_Top, m_Width, m_Height, CurSrcRect.X, CurSrcRect.Y, CurSrcRect.Width, CurSrcRect.Height,
                       w, h, MediaShare.FourCCValue.RGB, VI.BPP24, False)
    End Sub
End Class
