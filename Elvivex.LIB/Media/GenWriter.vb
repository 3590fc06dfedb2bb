' No WMV encoder is served here: GenWriter writes a clip asked for as ASF/WMV as MJPEG in the
' AVI layout, which the clip readers here open.
Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>
''' Writes clips in the RIFF AVI layout: a video stream (and a sound stream when asked for),
''' the frames as '00dc' chunks and sound as '01wb' chunks in the movi list, the idx1 index, and
''' with EnableTimeIndex a 'vitx' chunk of each frame's capture time (Int64 ticks). Uncompressed
''' RGB24 frames are encoded as JPEG. No WMV encoder is served here: a clip asked for as ASF/WMV
''' is written as MJPEG in this layout too.
''' </summary>
Public Class GenWriter

    Public EnableTimeIndex As Boolean
    ''' <summary>Picture size; it may be set again before frames of another size are written.</summary>
    Public Width As Integer
    Public Height As Integer

    Private m_File As FileStream
    Private m_Bw As BinaryWriter
    Private m_Fcc As MediaShare.FourCCValue
    Private m_Rate As Integer
    Private m_Scale As Integer
    Private m_Quality As Integer
    Private m_HasAudio As Boolean
    Private m_Wave As MediaShare.WAVEFORMATEX
    Private m_Panorama As Integer
    Private m_Orientation As Integer
    Private m_MoviStart As Long
    Private m_Index As New MemoryStream
    Private m_Times As New List(Of Long)
    Private m_Frames As Integer
    Private m_LastTime As DateTime = Nothing

    ''' <summary>
    ''' rate / scale is the frame rate (7500 / 1000 is 7.5 fps). A source that is no encoded
    ''' video (FOURCC_NULL, or an ASF/WMV target) gets MJPEG at the given quality (1 to 5).
    ''' </summary>
    Public Sub New(ByVal fileName As String, ByVal w As Integer, ByVal h As Integer, ByVal rate As Integer, ByVal scale As Integer,
                   ByVal fcc As MediaShare.FourCCValue, ByVal bpp As Short, ByVal fileFormat As VITypes.FileFormat, ByVal fileType As Integer,
                   ByVal quality As Integer, Optional ByVal bAudio As Boolean = False, Optional ByVal samplesPerSec As Integer = 0,
                   Optional ByVal audioTag As Integer = 0, Optional ByVal panoramaType As Integer = 0, Optional ByVal camera As Object = Nothing,
                   Optional ByVal bReserved As Boolean = False)
        Width = w
        Height = h
        m_Rate = Math.Max(1, rate)
        m_Scale = Math.Max(1, scale)
        m_Quality = If(quality > 0, quality, 3)
        m_Fcc = fcc
        If fcc = MediaShare.FourCCValue.FOURCC_NULL OrElse fileFormat = VITypes.FileFormat.AsfFF OrElse fileFormat = VITypes.FileFormat.Wmv Then m_Fcc = MediaShare.FourCCValue.MJPG
        m_HasAudio = bAudio AndAlso samplesPerSec > 0
        If m_HasAudio Then
            m_Wave.wFormatTag = CShort(If(audioTag > 0, audioTag, MediaShare.WAVE_FORMAT_PCM))
            m_Wave.nChannels = 1
            m_Wave.nSamplesPerSec = samplesPerSec
            m_Wave.wBitsPerSample = 16
            m_Wave.nBlockAlign = 2
            m_Wave.nAvgBytesPerSec = samplesPerSec * 2
        End If
        m_Panorama = panoramaType
        If camera IsNot Nothing Then
            Try
                m_Orientation = CInt(CallByName(camera, "CameraPosition", CallType.Get))
            Catch ex As Exception
            End Try
        End If
        m_File = New FileStream(fileName, FileMode.Create, FileAccess.ReadWrite)
        m_Bw = New BinaryWriter(m_File)
        WriteHeaders()
    End Sub

    ''' <summary>Frames written so far, empty ones included.</summary>
    Public ReadOnly Property FrameIndex() As Integer
        Get
            Return m_Frames
        End Get
    End Property

    Private Sub WriteTag(ByVal t As String)
        m_Bw.Write(Text.Encoding.ASCII.GetBytes(t))
    End Sub

    ''' <summary>Headers with the frame count left open; Close fills it in.</summary>
    Private Sub WriteHeaders()
        Dim strl As Integer = 4 + (8 + 56) + (8 + 40)
        Dim strlA As Integer = 4 + (8 + 56) + (8 + 18)
        Dim hdrl As Integer = 4 + (8 + 56) + (8 + strl) + If(m_HasAudio, 8 + strlA, 0)
        WriteTag("RIFF") : m_Bw.Write(0) : WriteTag("AVI ")
        WriteTag("LIST") : m_Bw.Write(hdrl) : WriteTag("hdrl")
        WriteTag("avih") : m_Bw.Write(56)
        m_Bw.Write(CInt(1000000L * m_Scale \ m_Rate)) : m_Bw.Write(0) : m_Bw.Write(0) : m_Bw.Write(&H10)
        m_Bw.Write(0) : m_Bw.Write(0) : m_Bw.Write(If(m_HasAudio, 2, 1)) : m_Bw.Write(0)
        m_Bw.Write(Width) : m_Bw.Write(Height) : m_Bw.Write(New Byte(15) {})
        WriteTag("LIST") : m_Bw.Write(strl) : WriteTag("strl")
        WriteTag("strh") : m_Bw.Write(56) : WriteTag("vids") : m_Bw.Write(CInt(m_Fcc))
        m_Bw.Write(0) : m_Bw.Write(0) : m_Bw.Write(0) : m_Bw.Write(m_Scale) : m_Bw.Write(m_Rate) : m_Bw.Write(0) : m_Bw.Write(0)
        m_Bw.Write(0) : m_Bw.Write(-1) : m_Bw.Write(0) : m_Bw.Write(CShort(0)) : m_Bw.Write(CShort(0)) : m_Bw.Write(CShort(Width)) : m_Bw.Write(CShort(Height))
        WriteTag("strf") : m_Bw.Write(40)
        m_Bw.Write(40) : m_Bw.Write(Width) : m_Bw.Write(Height) : m_Bw.Write(CShort(1)) : m_Bw.Write(VI.BPP24)
        m_Bw.Write(CInt(m_Fcc)) : m_Bw.Write(VI.DibStride(Width, VI.BPP24) * Height) : m_Bw.Write(0) : m_Bw.Write(0) : m_Bw.Write(0) : m_Bw.Write(0)
        If m_HasAudio Then
            WriteTag("LIST") : m_Bw.Write(strlA) : WriteTag("strl")
            WriteTag("strh") : m_Bw.Write(56) : WriteTag("auds") : m_Bw.Write(0)
            m_Bw.Write(0) : m_Bw.Write(0) : m_Bw.Write(0) : m_Bw.Write(CInt(m_Wave.nBlockAlign)) : m_Bw.Write(m_Wave.nAvgBytesPerSec) : m_Bw.Write(0) : m_Bw.Write(0)
            m_Bw.Write(0) : m_Bw.Write(-1) : m_Bw.Write(CInt(m_Wave.nBlockAlign)) : m_Bw.Write(0L)
            WriteTag("strf") : m_Bw.Write(18)
            m_Bw.Write(m_Wave.wFormatTag) : m_Bw.Write(m_Wave.nChannels) : m_Bw.Write(m_Wave.nSamplesPerSec) : m_Bw.Write(m_Wave.nAvgBytesPerSec)
            m_Bw.Write(m_Wave.nBlockAlign) : m_Bw.Write(m_Wave.wBitsPerSample) : m_Bw.Write(CShort(0))
        End If
        WriteTag("LIST") : m_Bw.Write(0) : WriteTag("movi")
        m_MoviStart = m_File.Position - 4
    End Sub

    Private Function WriteChunk(ByVal id As String, ByVal data() As Byte, ByVal len As Integer, ByVal bKey As Boolean) As Boolean
        If m_Bw Is Nothing Then Return False
        Dim off As Long = m_File.Position - m_MoviStart
        WriteTag(id) : m_Bw.Write(len)
        If len > 0 Then m_Bw.Write(data, 0, len)
        If (len And 1) = 1 Then m_Bw.Write(CByte(0))
        Dim ib As New BinaryWriter(m_Index)
        ib.Write(Text.Encoding.ASCII.GetBytes(id)) : ib.Write(If(bKey, &H10, 0)) : ib.Write(CInt(off)) : ib.Write(len)
        Return True
    End Function

    ''' <summary>
    ''' One frame: data in the clip's format is stored as it is; RGB24 rows (fcc RGB) are encoded
    ''' as JPEG first.
    ''' </summary>
    Public Function WriteOneFrame(ByVal data As Object, ByVal len As Integer, ByVal fcc As MediaShare.FourCCValue, ByVal time As DateTime,
                                  ByVal bKey As Boolean, ByVal index As Integer, ByVal reserved As Integer) As Boolean
        Dim b() As Byte
        If fcc = MediaShare.FourCCValue.RGB AndAlso m_Fcc = MediaShare.FourCCValue.MJPG Then
            b = CompressorMJPEG.EncodeJpeg(data, Width, Height, 40 + 10 * Math.Max(1, Math.Min(5, m_Quality)))
            bKey = True
        Else
            b = VI.ToByteArray(data, len)
        End If
        If b Is Nothing Then Return False
        If Not WriteChunk("00dc", b, b.Length, bKey) Then Return False
        m_Frames += 1
        CacheCaptureTime(time, True)
        Return True
    End Function

    ''' <summary>One frame stored as it is.</summary>
    Public Function WriteOneFrameToAviFile(ByVal data As Object, ByVal len As Integer, ByVal time As DateTime, ByVal bKey As Boolean,
                                           ByVal scale As Integer, ByVal rate As Integer, ByVal w As Integer, ByVal h As Integer, ByVal reserved As Integer) As Boolean
        Dim b() As Byte = VI.ToByteArray(data, len)
        If b Is Nothing Then Return False
        If Not WriteChunk("00dc", b, b.Length, bKey) Then Return False
        m_Frames += 1
        CacheCaptureTime(time, True)
        Return True
    End Function

    ''' <summary>An empty frame keeps a gap of the recording in the clip's timing.</summary>
    Public Function InsertNullVideoSample(Optional ByVal time As DateTime = Nothing) As Boolean
        If Not WriteChunk("00dc", Nothing, 0, False) Then Return False
        m_Frames += 1
        If time.Ticks > 0 Then CacheCaptureTime(time, True)
        Return True
    End Function

    ''' <summary>
    ''' The capture time of the frame just written, for the time index. A time that goes back is
    ''' held at the last one, so times never decrease.
    ''' </summary>
    Public Sub CacheCaptureTime(ByVal time As DateTime, ByVal bForce As Boolean)
        If Not EnableTimeIndex OrElse m_Frames = 0 Then Exit Sub
        If time < m_LastTime Then time = m_LastTime
        m_LastTime = time
        While m_Times.Count < m_Frames
            m_Times.Add(time.Ticks)
        End While
        m_Times(m_Frames - 1) = time.Ticks
    End Sub

    Public Function WriteAudioSamplesToAviFile(ByVal data() As Byte, ByVal len As Integer, ByVal index As Integer, ByVal wf As MediaShare.WAVEFORMATEX) As Boolean
        If Not m_HasAudio OrElse data Is Nothing Then Return False
        Return WriteChunk("01wb", data, Math.Min(len, data.Length), True)
    End Function

    ''' <summary>Writes the index, the time index and the lens data, and fills in the sizes.</summary>
    Public Sub Close(Optional ByVal reserved As Integer = 0)
        If m_Bw Is Nothing Then Exit Sub
        Try
            Dim moviEnd As Long = m_File.Position
            WriteTag("idx1") : m_Bw.Write(CInt(m_Index.Length)) : m_Bw.Write(m_Index.ToArray())
            If EnableTimeIndex AndAlso m_Times.Count > 0 Then
                WriteTag("vitx") : m_Bw.Write(m_Frames * 8)
                For i As Integer = 0 To m_Frames - 1
                    m_Bw.Write(m_Times(Math.Min(i, m_Times.Count - 1)))
                Next
            End If
            If m_Panorama <> 0 OrElse m_Orientation <> 0 Then
                WriteTag("vipn") : m_Bw.Write(8) : m_Bw.Write(m_Panorama) : m_Bw.Write(m_Orientation)
            End If
            Dim fileEnd As Long = m_File.Position
            m_File.Position = 4 : m_Bw.Write(CInt(fileEnd - 8))
            m_File.Position = m_MoviStart - 4 : m_Bw.Write(CInt(moviEnd - m_MoviStart))
            m_File.Position = 48 : m_Bw.Write(m_Frames)
            m_File.Position = 64 : m_Bw.Write(Width) : m_Bw.Write(Height)
            m_File.Position = 140 : m_Bw.Write(m_Frames)
            m_File.Position = 160 : m_Bw.Write(CShort(Width)) : m_Bw.Write(CShort(Height))
            m_File.Position = 176 : m_Bw.Write(Width) : m_Bw.Write(Height)
            m_File.Position = 192 : m_Bw.Write(VI.DibStride(Width, VI.BPP24) * Height)
        Finally
            m_Bw.Dispose()
            m_Bw = Nothing
            m_File = Nothing
        End Try
    End Sub
End Class

''' <summary>
''' Cuts frames start to stop of a recorded clip (.avi or .vida) into a new AVI clip. The
''' frames are copied as they are, unless the clip must be MJPEG or carry the logo, when they are
''' decoded, marked and encoded again.
''' </summary>
Public Class AviClipGenerator
    Public Event CurrentProgressChanged(ByVal sender As Object, ByVal e As EventArgs)
    Public Terminate As Boolean
    Public NumFrmsWritten As Integer
    Public CurrentProgress As Integer
    Private m_ForceMjpg As Boolean
    Private m_BurnLogo As Boolean

    Public Sub New(ByVal bForceMjpg As Boolean, ByVal bBurnLogo As Boolean)
        m_ForceMjpg = bForceMjpg
        m_BurnLogo = bBurnLogo
    End Sub

    Public Function GenerateClip(ByVal src As String, ByVal dst As String, ByVal fmt As VideoClipFormatType, ByVal startPos As Integer, ByVal stopPos As Integer,
                                 ByVal owner As Object, ByVal bVideo As Boolean, ByVal bIndex As Boolean) As Boolean
        Dim core As New AviCore(src)
        Dim writer As GenWriter = Nothing
        Dim logo As LogoBurner = Nothing
        Try
            If core.HaveError Then Return False
            Dim last As Integer = Math.Min(core.SrcTotalFrames - 1, If(stopPos < 0, core.SrcTotalFrames - 1, stopPos))
            Dim first As Integer = Math.Max(0, startPos)
            If last < first Then Return False
            Dim reencode As Boolean = m_BurnLogo OrElse (fmt = VideoClipFormatType.AVIFILE_MJPEG AndAlso core.SrcVideoCodecFourcc <> MediaShare.FourCCValue.MJPG)
            Dim outFcc As MediaShare.FourCCValue = If(reencode, MediaShare.FourCCValue.MJPG, core.SrcVideoCodecFourcc)
            writer = New GenWriter(dst, core.Width, core.Height, CInt(core.FrameRate * 1000), 1000, outFcc, VI.BPP24, VITypes.FileFormat.AVIFORMAT, 0, 4,
                                   False, 0, 0, core.PanoramaCameraType, Nothing, False)
            writer.EnableTimeIndex = bIndex AndAlso core.HasTimeIndex
            If m_BurnLogo Then logo = New LogoBurner(core.Width, core.Height, VI.BPP24, MediaShare.FourCCValue.UNKNOWN, False)
            NumFrmsWritten = 0
            For i As Integer = first To last
                If Terminate Then Return False
                Dim p As IntPtr, n As Integer, key As Boolean
                Dim t As DateTime = core.FrameCaptureTime(i)
                If reencode Then
                    If core.GetOneFrame(i, VideoCoreBase.ReturnImageFormat.RGB24, p, n, key, False, VideoCoreBase.SearchDirection.Forward) Then
                        If logo IsNot Nothing Then logo.WaterMarkLogo(p)
                        writer.WriteOneFrame(p, n, MediaShare.FourCCValue.RGB, t, True, i, 0)
                    Else
                        writer.InsertNullVideoSample(t)
                    End If
                ElseIf core.GetOneFrame(i, VideoCoreBase.ReturnImageFormat.RAW_JPEG, p, n, key, False, VideoCoreBase.SearchDirection.Forward) Then
                    writer.WriteOneFrameToAviFile(p, n, t, key, 1000, CInt(core.FrameRate * 1000), core.Width, core.Height, 0)
                Else
                    writer.InsertNullVideoSample(t)
                End If
                NumFrmsWritten += 1
                CurrentProgress = CInt(100L * (i - first + 1) \ (last - first + 1))
                RaiseEvent CurrentProgressChanged(Me, New VIEventArgsInteger(CurrentProgress))
            Next
            Return True
        Catch ex As Exception
            Return False
        Finally
            If writer IsNot Nothing Then writer.Close()
            If logo IsNot Nothing Then logo.Close()
            core.Close()
        End Try
    End Function

    Public Sub Close()
        Terminate = True
    End Sub
End Class

Public Enum VideoClipFormatType
    AVIFILE_NORMAL = 0
    AVIFILE_MJPEG = 1
End Enum

Public Enum AudioFormatTag As Short
    WAVE_FORMAT_UNKNOWN = 0
    WAVE_FORMAT_PCM = 1
End Enum
