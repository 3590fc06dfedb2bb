' Stands in for DShowNET, the DirectShow wrapper through which the local player plays a file.
' DirectShow is a renderer that can't be had here: FilterGraph draws nothing and keeps the graph's
' state, duration and position as the calls set them, the position running on the clock while the
' graph runs. It renders AVI files, whose main header gives the frame time, the duration and the
' picture size.
Imports System.IO
Imports System.Runtime.InteropServices

Namespace DShowNET

    Public Class Clsid
        Public Shared ReadOnly FilterGraph As New Guid("e436ebb3-524f-11ce-9f53-0020af0ba770")
    End Class

    Public Enum FilterState
        Stopped = 0
        Paused = 1
        Running = 2
    End Enum

    <Flags()> Public Enum SeekingFlags
        NoPositioning = 0
        AbsolutePositioning = 1
    End Enum

    Public Class DsOptInt64
        Public Value As Long
        Public Sub New(ByVal Value As Long)
            Me.Value = Value
        End Sub
    End Class

    Public Interface IGraphBuilder
        Function RenderFile(ByVal lpcwstrFile As String, ByVal lpcwstrPlayList As String) As Integer
    End Interface

    Public Interface IMediaControl
        Function Run() As Integer
        Function Pause() As Integer
        Function [Stop]() As Integer
        Function StopWhenReady() As Integer
        Function GetState(ByVal msTimeout As Integer, ByRef pfs As FilterState) As Integer
    End Interface

    Public Interface IMediaSeeking
        Function GetPositions(ByRef pCurrent As Long, ByRef pStop As Long) As Integer
        Function SetPositions(ByVal pCurrent As DsOptInt64, ByVal dwCurrentFlags As SeekingFlags, ByVal pStop As DsOptInt64, ByVal dwStopFlags As SeekingFlags) As Integer
    End Interface

    Public Interface IMediaEventEx
        Function SetNotifyWindow(ByVal hwnd As IntPtr, ByVal lMsg As Integer, ByVal lInstanceData As IntPtr) As Integer
    End Interface

    Public Interface IVideoWindow
        Function put_Owner(ByVal Owner As IntPtr) As Integer
        Function put_WindowStyle(ByVal WindowStyle As Integer) As Integer
        Function put_Visible(ByVal Visible As Integer) As Integer
        Function get_Visible(ByRef pVisible As Integer) As Integer
        Function SetWindowPosition(ByVal Left As Integer, ByVal Top As Integer, ByVal Width As Integer, ByVal Height As Integer) As Integer
    End Interface

    Public Interface IBasicVideo2
        Function GetVideoSize(ByRef pWidth As Integer, ByRef pHeight As Integer) As Integer
        Function get_AvgTimePerFrame(ByRef pAvgTimePerFrame As Double) As Integer
    End Interface

    Public Interface IVideoFrameStep
        Function CanStep(ByVal bMultiple As Integer, ByVal pStepObject As Object) As Integer
    End Interface

    Public Interface IBasicAudio
        Function put_Volume(ByVal lVolume As Integer) As Integer
        Function get_Volume(ByRef plVolume As Integer) As Integer
    End Interface

    Public Interface IMediaPosition
    End Interface

    ''' <summary>
    ''' The filter graph manager. Positions are in 100 ns units, as DirectShow's are.
    ''' </summary>
    <ComVisible(True), Guid("e436ebb3-524f-11ce-9f53-0020af0ba770")>
    Public Class FilterGraph
        Implements IGraphBuilder, IMediaControl, IMediaSeeking, IMediaEventEx, IVideoWindow, IBasicVideo2, IVideoFrameStep, IBasicAudio, IMediaPosition

        Private Const S_OK As Integer = 0
        Private Const S_FALSE As Integer = 1
        Private Const E_NOINTERFACE As Integer = &H80004002
        Private Const VFW_E_NOT_FOUND As Integer = &H80040216
        Private Const VFW_E_UNSUPPORTED_STREAM As Integer = &H80040265

        Private m_State As FilterState = FilterState.Stopped
        Private m_Duration As Long
        Private m_TimePerFrame As Long
        Private m_Stop As Long
        Private m_Position As Long
        Private m_RunStart As DateTime
        Private m_Width As Integer
        Private m_Height As Integer
        Private m_Visible As Integer = -1
        ' In hundredths of a decibel, from -10000 (silent) to 0 (full), as DirectShow's.
        Private m_Volume As Integer

        Public Function RenderFile(ByVal lpcwstrFile As String, ByVal lpcwstrPlayList As String) As Integer Implements IGraphBuilder.RenderFile
            If Not File.Exists(lpcwstrFile) Then Return VFW_E_NOT_FOUND
            Dim head(71) As Byte
            Using fs As New FileStream(lpcwstrFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                If fs.Read(head, 0, head.Length) < head.Length Then Return VFW_E_UNSUPPORTED_STREAM
            End Using
            ' RIFF "AVI " with its "avih" main header: micro seconds per frame, total frames, size.
            Dim sig As String = System.Text.Encoding.ASCII.GetString(head)
            If sig.Substring(0, 4) <> "RIFF" OrElse sig.Substring(8, 4) <> "AVI " OrElse sig.Substring(24, 4) <> "avih" Then
                Return VFW_E_UNSUPPORTED_STREAM
            End If
            m_TimePerFrame = CLng(BitConverter.ToUInt32(head, 32)) * 10
            m_Duration = m_TimePerFrame * BitConverter.ToUInt32(head, 48)
            m_Width = BitConverter.ToInt32(head, 64)
            m_Height = BitConverter.ToInt32(head, 68)
            m_Stop = m_Duration
            m_Position = 0
            m_State = FilterState.Stopped
            Return S_OK
        End Function

        Private Function CurrentPosition() As Long
            If m_State <> FilterState.Running Then Return m_Position
            Return Math.Min(m_Stop, m_Position + (DateTime.Now - m_RunStart).Ticks)
        End Function

        Private Function SetState(ByVal state As FilterState) As Integer
            m_Position = CurrentPosition()
            m_RunStart = DateTime.Now
            m_State = state
            Return S_OK
        End Function

        Public Function Run() As Integer Implements IMediaControl.Run
            Return SetState(FilterState.Running)
        End Function

        Public Function Pause() As Integer Implements IMediaControl.Pause
            Return SetState(FilterState.Paused)
        End Function

        Public Function [Stop]() As Integer Implements IMediaControl.Stop
            Return SetState(FilterState.Stopped)
        End Function

        Public Function StopWhenReady() As Integer Implements IMediaControl.StopWhenReady
            Return SetState(FilterState.Stopped)
        End Function

        Public Function GetState(ByVal msTimeout As Integer, ByRef pfs As FilterState) As Integer Implements IMediaControl.GetState
            pfs = m_State
            Return S_OK
        End Function

        Public Function GetPositions(ByRef pCurrent As Long, ByRef pStop As Long) As Integer Implements IMediaSeeking.GetPositions
            pCurrent = CurrentPosition()
            pStop = m_Stop
            Return S_OK
        End Function

        Public Function SetPositions(ByVal pCurrent As DsOptInt64, ByVal dwCurrentFlags As SeekingFlags, ByVal pStop As DsOptInt64, ByVal dwStopFlags As SeekingFlags) As Integer Implements IMediaSeeking.SetPositions
            If pStop IsNot Nothing AndAlso (dwStopFlags And SeekingFlags.AbsolutePositioning) <> 0 Then
                m_Stop = Math.Max(0, Math.Min(pStop.Value, m_Duration))
            End If
            If pCurrent IsNot Nothing AndAlso (dwCurrentFlags And SeekingFlags.AbsolutePositioning) <> 0 Then
                m_Position = Math.Max(0, Math.Min(pCurrent.Value, m_Stop))
                m_RunStart = DateTime.Now
            End If
            Return S_OK
        End Function

        Public Function SetNotifyWindow(ByVal hwnd As IntPtr, ByVal lMsg As Integer, ByVal lInstanceData As IntPtr) As Integer Implements IMediaEventEx.SetNotifyWindow
            ' No graph events are posted: nothing here ends or fails while it plays.
            Return S_OK
        End Function

        ' The video window calls fail as DirectShow's do when the file holds no video stream.
        Public Function put_Owner(ByVal Owner As IntPtr) As Integer Implements IVideoWindow.put_Owner
            Return If(m_Width <= 0, E_NOINTERFACE, S_OK)
        End Function

        Public Function put_WindowStyle(ByVal WindowStyle As Integer) As Integer Implements IVideoWindow.put_WindowStyle
            Return If(m_Width <= 0, E_NOINTERFACE, S_OK)
        End Function

        Public Function put_Visible(ByVal Visible As Integer) As Integer Implements IVideoWindow.put_Visible
            If m_Width <= 0 Then Return E_NOINTERFACE
            m_Visible = Visible
            Return S_OK
        End Function

        Public Function get_Visible(ByRef pVisible As Integer) As Integer Implements IVideoWindow.get_Visible
            If m_Width <= 0 Then Return E_NOINTERFACE
            pVisible = m_Visible
            Return S_OK
        End Function

        Public Function SetWindowPosition(ByVal Left As Integer, ByVal Top As Integer, ByVal Width As Integer, ByVal Height As Integer) As Integer Implements IVideoWindow.SetWindowPosition
            Return If(m_Width <= 0, E_NOINTERFACE, S_OK)
        End Function

        Public Function GetVideoSize(ByRef pWidth As Integer, ByRef pHeight As Integer) As Integer Implements IBasicVideo2.GetVideoSize
            If m_Width <= 0 Then Return E_NOINTERFACE
            pWidth = m_Width
            pHeight = m_Height
            Return S_OK
        End Function

        ' The time of one frame in seconds, as DirectShow's REFTIME.
        Public Function get_AvgTimePerFrame(ByRef pAvgTimePerFrame As Double) As Integer Implements IBasicVideo2.get_AvgTimePerFrame
            If m_Width <= 0 Then Return E_NOINTERFACE
            pAvgTimePerFrame = m_TimePerFrame / 10000000.0R
            Return S_OK
        End Function

        Public Function put_Volume(ByVal lVolume As Integer) As Integer Implements IBasicAudio.put_Volume
            m_Volume = Math.Max(-10000, Math.Min(0, lVolume))
            Return S_OK
        End Function

        Public Function get_Volume(ByRef plVolume As Integer) As Integer Implements IBasicAudio.get_Volume
            plVolume = m_Volume
            Return S_OK
        End Function

        Public Function CanStep(ByVal bMultiple As Integer, ByVal pStepObject As Object) As Integer Implements IVideoFrameStep.CanStep
            Return If(m_Width <= 0, S_FALSE, S_OK)
        End Function
    End Class

End Namespace
