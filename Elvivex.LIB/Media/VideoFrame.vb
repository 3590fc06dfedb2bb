Imports System.Runtime.InteropServices

''' <summary>
''' Header of one frame on the live data stream. On the wire each frame is the two bytes "VA",
''' this header (packed, little-endian: TotalLength, CameraID, StreamingMode, FrameWidth,
''' FrameHeight as Int32, IsKey as one byte, MotionTime as Int64 DateTime ticks, 0 when there was
''' no motion yet), the frame data, and two closing bytes. TotalLength counts all four parts.
''' </summary>
<StructLayout(LayoutKind.Sequential, Pack:=1)>
Public Structure DataFrameHeader
    Public TotalLength As Integer
    Public CameraID As Integer
    Public StreamingMode As Integer
    Public FrameWidth As Integer
    Public FrameHeight As Integer
    <MarshalAs(UnmanagedType.I1)> Public IsKey As Boolean
    Public MotionTimeTicks As Long

    ''' <summary>Time of the camera's last motion.</summary>
    Public ReadOnly Property MotionTime() As DateTime
        Get
            If MotionTimeTicks <= 0 OrElse MotionTimeTicks > DateTime.MaxValue.Ticks Then Return DateTime.MinValue
            Return New DateTime(MotionTimeTicks)
        End Get
    End Property
End Structure

''' <summary>One compressed frame of a file or stream, with its place and time.</summary>
Public Class VideoFrame
    Public MyDataObject As Byte()
    Public MyDataLen As Integer
    Public IsKey As Boolean
    Public CaptureTime As DateTime
    Public FrameIndex As Integer
    Public Tag As Object

    ''' <summary>Takes len bytes of data from offset.</summary>
    Public Sub AddArray2Array(ByVal data() As Byte, ByVal offset As Integer, ByVal len As Integer, ByVal bKey As Boolean,
                              ByVal time As DateTime, ByVal index As Long, ByVal extra As Object)
        Dim b(Math.Max(0, len) - 1) As Byte
        If len > 0 Then Array.Copy(data, offset, b, 0, len)
        SetFrame(b, bKey, time, index, extra)
    End Sub

    ''' <summary>Takes len bytes from unmanaged memory.</summary>
    Public Sub AddPtr2Array(ByVal ptr As IntPtr, ByVal len As Integer, ByVal bKey As Boolean, ByVal time As DateTime,
                            ByVal index As Long, ByVal extra As Object)
        Dim b(Math.Max(0, len) - 1) As Byte
        If len > 0 AndAlso ptr <> IntPtr.Zero Then Marshal.Copy(ptr, b, 0, len)
        SetFrame(b, bKey, time, index, extra)
    End Sub

    Private Sub SetFrame(ByVal b() As Byte, ByVal bKey As Boolean, ByVal time As DateTime, ByVal index As Long, ByVal extra As Object)
        MyDataObject = b
        MyDataLen = b.Length
        IsKey = bKey
        CaptureTime = time
        FrameIndex = CInt(index)
        Tag = extra
    End Sub

    Public Sub Close()
        MyDataObject = Nothing
        MyDataLen = 0
        Tag = Nothing
    End Sub
End Class

''' <summary>A run of frames from a key frame up to the next one.</summary>
Public Class VideoGOP
    Private m_Frames As New List(Of VideoFrame)

    Public Sub AddNew(ByVal frm As VideoFrame)
        m_Frames.Add(frm)
    End Sub

    Public ReadOnly Property VideoFrameCount() As Integer
        Get
            Return m_Frames.Count
        End Get
    End Property

    ''' <summary>Frame i of the run (from 0), or Nothing outside it.</summary>
    Public ReadOnly Property VideoFrame(ByVal i As Long) As VideoFrame
        Get
            If i < 0 OrElse i >= m_Frames.Count Then Return Nothing
            Return m_Frames(CInt(i))
        End Get
    End Property

    ''' <summary>File index of the first frame, -1 when empty.</summary>
    Public ReadOnly Property StartFrameIndex() As Integer
        Get
            Return If(m_Frames.Count = 0, -1, m_Frames(0).FrameIndex)
        End Get
    End Property
    Public ReadOnly Property EndFrameIndex() As Integer
        Get
            Return If(m_Frames.Count = 0, -1, m_Frames(m_Frames.Count - 1).FrameIndex)
        End Get
    End Property

    Public Sub Close()
        m_Frames.Clear()
    End Sub
End Class
