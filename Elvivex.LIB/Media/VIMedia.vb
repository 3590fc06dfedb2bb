Imports System.IO
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography

''' <summary>
''' Media functions: memory, pictures, clip check sums and the display switches.
''' </summary>
Partial Public NotInheritable Class VI

    Public Enum DisplayMode
        DirectDraw = 0
        Direct3d = 1
        DirectX3d = 2
    End Enum

    Public Const FOURCC_N_A As MediaShare.FourCCValue = MediaShare.FourCCValue.UNKNOWN
    Public Const BPP24 As Short = 24

    Public Shared gbEnableDX3D As Boolean = False
    ''' <summary>Recordings are kept in the binary container (setting UseBinaryRecording = 1).</summary>
    Public Shared ReadOnly Property gbUseBinaryRecording() As Boolean
        Get
            Return VIConfig.VIGetConfigureValue("UseBinaryRecording") = "1"
        End Get
    End Property

    ''' <summary>Streaming writes the binary container too (setting EnableBinaryWriterStreaming = 1).</summary>
    Public Shared ReadOnly Property gbEnableBinaryWriterStreaming() As Boolean
        Get
            Return VIConfig.VIGetConfigureValue("EnableBinaryWriterStreaming") = "1"
        End Get
    End Property
    Public Shared gDoCameraTitleWaterMark As Boolean = False
    Public Shared UseDirectShow As Boolean = False

    ''' <summary>Tag of the check sum block that BurnAVICheckSum appends to a clip.</summary>
    Private Shared ReadOnly CheckSumTag() As Byte = Text.Encoding.ASCII.GetBytes("VICS")

    Public Shared Sub CopyMemory(ByVal dst As IntPtr, ByVal src As IntPtr, ByVal len As Integer)
        If dst = IntPtr.Zero OrElse src = IntPtr.Zero OrElse len <= 0 Then Exit Sub
        Dim tmp(len - 1) As Byte
        Marshal.Copy(src, tmp, 0, len)
        Marshal.Copy(tmp, 0, dst, len)
    End Sub

    ''' <summary>Frees memory taken with Marshal.AllocCoTaskMem and clears the pointer.</summary>
    Public Shared Sub ClosePtr(ByRef ptr As IntPtr)
        If ptr = IntPtr.Zero Then Exit Sub
        Marshal.FreeCoTaskMem(ptr)
        ptr = IntPtr.Zero
    End Sub

    ''' <summary>The whole file as bytes, or Nothing when it can't be read.</summary>
    Public Shared Function ReadYUV(ByVal fileName As String) As Byte()
        Try
            Return File.ReadAllBytes(fileName)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>Frame data given as a Byte() or as an IntPtr to len bytes.</summary>
    Friend Shared Function ToByteArray(ByVal data As Object, ByVal len As Integer) As Byte()
        If data Is Nothing OrElse len <= 0 Then Return Nothing
        If TypeOf data Is Byte() Then
            Dim b() As Byte = CType(data, Byte())
            If b.Length = len Then Return b
            Dim r(Math.Min(len, b.Length) - 1) As Byte
            Array.Copy(b, r, r.Length)
            Return r
        ElseIf TypeOf data Is IntPtr Then
            If CType(data, IntPtr) = IntPtr.Zero Then Return Nothing
            Dim r(len - 1) As Byte
            Marshal.Copy(CType(data, IntPtr), r, 0, len)
            Return r
        End If
        Return Nothing
    End Function

    ''' <summary>Bytes in one DIB row: rows are padded to 4 bytes.</summary>
    Friend Shared Function DibStride(ByVal width As Integer, ByVal bpp As Integer) As Integer
        Return ((width * bpp \ 8) + 3) And Not 3
    End Function

    Friend Shared Function ClampByte(ByVal v As Double) As Byte
        If v < 0 Then Return 0
        If v > 255 Then Return 255
        Return CByte(v)
    End Function

    ''' <summary>Copies a bitmap into a DIB buffer, bottom-up unless topDown is set.</summary>
    Friend Shared Sub BitmapToDib(ByVal bmp As Bitmap, ByVal dst As IntPtr, ByVal dstStride As Integer, ByVal topDown As Boolean)
        Dim bd As BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb)
        Try
            Dim row(dstStride - 1) As Byte
            Dim n As Integer = Math.Min(dstStride, Math.Abs(bd.Stride))
            For y As Integer = 0 To bmp.Height - 1
                Marshal.Copy(bd.Scan0 + y * bd.Stride, row, 0, n)
                Dim dy As Integer = If(topDown, y, bmp.Height - 1 - y)
                Marshal.Copy(row, 0, dst + dy * dstStride, dstStride)
            Next
        Finally
            bmp.UnlockBits(bd)
        End Try
    End Sub

    ''' <summary>
    ''' A bottom-up RGB24 DIB (as the decoders give) as a Bitmap, or Nothing if the size doesn't fit.
    ''' </summary>
    Public Shared Function RGB24ToBitmap(ByVal pData As IntPtr, ByVal dataSize As Integer, ByVal width As Integer, ByVal height As Integer) As Bitmap
        If pData = IntPtr.Zero OrElse width <= 0 OrElse height <= 0 Then Return Nothing
        Dim stride As Integer = DibStride(width, BPP24)
        If dataSize < stride * height Then Return Nothing
        Dim bmp As New Bitmap(width, height, PixelFormat.Format24bppRgb)
        Dim bd As BitmapData = bmp.LockBits(New Rectangle(0, 0, width, height), ImageLockMode.WriteOnly, PixelFormat.Format24bppRgb)
        Try
            Dim row(stride - 1) As Byte
            For y As Integer = 0 To height - 1
                Marshal.Copy(pData + (height - 1 - y) * stride, row, 0, stride)
                Marshal.Copy(row, 0, bd.Scan0 + y * bd.Stride, Math.Min(stride, bd.Stride))
            Next
        Finally
            bmp.UnlockBits(bd)
        End Try
        Return bmp
    End Function

    ''' <summary>
    ''' Reads width and height from the first start-of-frame marker (SOF0 to SOF15, not DHT, JPG
    ''' or DAC) of the JPEG at offset. False when the data is no JPEG or ends first.
    ''' </summary>
    Public Shared Function ReadJPEGResolution(ByVal data() As Byte, ByVal offset As Integer, ByRef width As Integer, ByRef height As Integer) As Boolean
        If data Is Nothing OrElse offset < 0 OrElse data.Length < offset + 4 Then Return False
        If data(offset) <> &HFF OrElse data(offset + 1) <> &HD8 Then Return False
        Dim i As Integer = offset + 2
        While i + 3 < data.Length
            If data(i) <> &HFF Then Return False
            Dim marker As Byte = data(i + 1)
            If marker = &HFF Then
                i += 1
                Continue While
            End If
            Dim segLen As Integer = (CInt(data(i + 2)) << 8) Or data(i + 3)
            If marker >= &HC0 AndAlso marker <= &HCF AndAlso marker <> &HC4 AndAlso marker <> &HC8 AndAlso marker <> &HCC Then
                If i + 8 >= data.Length Then Return False
                height = (CInt(data(i + 5)) << 8) Or data(i + 6)
                width = (CInt(data(i + 7)) << 8) Or data(i + 8)
                Return True
            End If
            If marker = &HDA OrElse segLen < 2 Then Return False
            i += 2 + segLen
        End While
        Return False
    End Function

    ''' <summary>
    ''' Saves JPEG bytes as they are, or a picture encoded as JPEG.
    ''' </summary>
    Public Shared Function SaveToJPEG(ByVal picture As Object, ByVal fileName As String) As Boolean
        Try
            If TypeOf picture Is Byte() Then
                File.WriteAllBytes(fileName, CType(picture, Byte()))
            ElseIf TypeOf picture Is Image Then
                CType(picture, Image).Save(fileName, ImageFormat.Jpeg)
            Else
                Return False
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>Saves the first len bytes of JPEG data (a Byte() or an IntPtr).</summary>
    Public Shared Function SaveToJPEGEx(ByVal data As Object, ByVal len As Integer, ByVal fileName As String) As Boolean
        Dim b() As Byte = ToByteArray(data, len)
        Return b IsNot Nothing AndAlso SaveToJPEG(b, fileName)
    End Function

    ''' <summary>
    ''' Local cache file for a recorded file of a camera: the temp folder, a folder per camera and
    ''' the file's own name; a nonzero part number goes before the extension.
    ''' </summary>
    Public Shared Function GetCachingFileName(ByVal cameraID As Integer, ByVal fileName As String, ByVal part As Integer) As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "VICache", "Cam" & cameraID.ToString())
        Directory.CreateDirectory(folder)
        Dim name As String = Path.GetFileName(fileName.Replace("\"c, "/"c))
        If part > 0 Then
            name = Path.GetFileNameWithoutExtension(name) & "_" & part.ToString() & Path.GetExtension(name)
        End If
        Return Path.Combine(folder, name)
    End Function

    ''' <summary>
    ''' Scalable (JPEG 2000) sources decode smaller the smaller they are: from 2000x1000 up High,
    ''' from 1000x800 Medium, below that Low.
    ''' </summary>
    Public Shared Sub AdjustScalableQuality(ByVal dec As VI_Decoder)
        If dec Is Nothing OrElse dec.RefWidth <= 0 OrElse dec.RefHeight <= 0 Then Exit Sub
        If dec.RefWidth >= 2000 AndAlso dec.RefHeight >= 1000 Then
            dec.ScalableQuality = MediaShare.ScalableQuality.High
        ElseIf dec.RefWidth >= 1000 AndAlso dec.RefHeight >= 800 Then
            dec.ScalableQuality = MediaShare.ScalableQuality.Medium
        Else
            dec.ScalableQuality = MediaShare.ScalableQuality.Low
        End If
    End Sub

    ''' <summary>
    ''' Appends to a clip a block of the tag "VICS" and the MD5 of everything before it, so that a
    ''' player can tell the clip was not changed since export. A clip that already has one gets a
    ''' new one in its place.
    ''' </summary>
    Public Shared Function BurnAVICheckSum(ByVal fileName As String) As Boolean
        Try
            Dim body() As Byte = File.ReadAllBytes(fileName)
            Dim n As Integer = CheckSumBodyLength(body)
            Using md5 As MD5 = MD5.Create(), fs As New FileStream(fileName, FileMode.Open, FileAccess.Write)
                Dim hash() As Byte = md5.ComputeHash(body, 0, n)
                fs.SetLength(n)
                fs.Position = n
                fs.Write(CheckSumTag, 0, 4)
                fs.Write(hash, 0, hash.Length)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>True when the clip ends in a check sum block that matches its content.</summary>
    Public Shared Function VerifyAVICheckSum(ByVal fileName As String) As Boolean
        Try
            Dim body() As Byte = File.ReadAllBytes(fileName)
            Dim n As Integer = CheckSumBodyLength(body)
            If n = body.Length Then Return False
            Using md5 As MD5 = MD5.Create()
                Dim hash() As Byte = md5.ComputeHash(body, 0, n)
                For i As Integer = 0 To 15
                    If body(n + 4 + i) <> hash(i) Then Return False
                Next
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>Length of the clip without its check sum block (the whole length if it has none).</summary>
    Private Shared Function CheckSumBodyLength(ByVal data() As Byte) As Integer
        Dim n As Integer = data.Length - 20
        If n < 0 Then Return data.Length
        For i As Integer = 0 To 3
            If data(n + i) <> CheckSumTag(i) Then Return data.Length
        Next
        Return n
    End Function

    ''' <summary>
    ''' Synchronized playback asks for key frames only when the server would send too much: from
    ''' 4x speed, or from 2x with more than 4 cameras, and in any reverse play.
    ''' </summary>
    Public Shared Function SPKeyFrameOnly(ByVal cameraCount As Integer, ByVal playSpeed As Single) As Boolean
        If playSpeed < 0 Then Return True
        If playSpeed >= 4 Then Return True
        Return playSpeed >= 2 AndAlso cameraCount > 4
    End Function

    ''' <summary>Plays a wave file on the sound output, without waiting for it to end.</summary>
    Public Shared Sub PlayAudioFile(ByVal fileName As String)
        Try
            If String.IsNullOrEmpty(fileName) OrElse Not File.Exists(fileName) Then Exit Sub
            Dim sp As New Media.SoundPlayer(fileName)
            sp.Play()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The decoder a camera's frames need, kept per camera in decoders. A decoder is made anew when
    ''' the format changes or a key frame brings a new size; a new one needs the size.
    ''' </summary>
    Public Shared Function GetDecoder(ByVal decoders As IDictionary(Of Integer, VI_Decoder), ByVal dwRate As Integer, ByVal dwScale As Integer,
                                      ByVal fcc As MediaShare.FourCCValue, ByVal cameraID As Integer, ByVal w As Integer, ByVal h As Integer,
                                      ByVal isKey As Boolean, ByRef dispFcc As MediaShare.FourCCValue, ByRef dispBpp As Short) As VI_Decoder
        Dim dec As VI_Decoder = Nothing
        If decoders.TryGetValue(cameraID, dec) Then
            If dec.SrcVideoFcc <> fcc OrElse (isKey AndAlso w > 0 AndAlso h > 0 AndAlso (dec.RefWidth <> w OrElse dec.RefHeight <> h)) Then
                dec.Close()
                decoders.Remove(cameraID)
                dec = Nothing
            End If
        End If
        If dec Is Nothing AndAlso w > 0 AndAlso h > 0 Then
            dec = MediaShare.GetDecoder(w, h, BPP24, dispBpp, fcc, dispFcc, dwRate, dwScale, VI_Decoder.CodecsType.Undefined, True, False)
            If dec IsNot Nothing Then
                dec.CamID = cameraID
                dec.RefWidth = w
                dec.RefHeight = h
                If fcc = MediaShare.FourCCValue.JP2K OrElse fcc = MediaShare.FourCCValue.MJ2C Then AdjustScalableQuality(dec)
                decoders.Add(cameraID, dec)
            End If
        End If
        If dec IsNot Nothing Then
            dispFcc = dec.RecVideoFcc
            dispBpp = dec.RecBpp
        End If
        Return dec
    End Function

End Class

''' <summary>
''' Memory copy for code that imports the Elvivex.LIB namespace and calls it unqualified.
''' </summary>
Public Module NativeMemory
    Public Sub CopyMemory(ByVal dst As IntPtr, ByVal src As IntPtr, ByVal len As Integer)
        VI.CopyMemory(dst, src, len)
    End Sub
End Module
