Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

''' <summary>
''' A picture given as a bottom-up RGB24 DIB (IntPtr or Byte()) opened as a Bitmap, and written
''' back into the same memory.
''' </summary>
Friend Class DibImage
    Implements IDisposable
    Private m_Handle As GCHandle
    Public ReadOnly Ptr As IntPtr
    Public ReadOnly Bmp As Bitmap
    Public ReadOnly Size As Integer

    Public Sub New(ByVal image As Object, ByVal w As Integer, ByVal h As Integer)
        Size = VI.DibStride(w, VI.BPP24) * h
        If TypeOf image Is Byte() Then
            m_Handle = GCHandle.Alloc(image, GCHandleType.Pinned)
            Ptr = m_Handle.AddrOfPinnedObject()
        ElseIf TypeOf image Is IntPtr Then
            Ptr = CType(image, IntPtr)
        End If
        If Ptr <> IntPtr.Zero Then Bmp = VI.RGB24ToBitmap(Ptr, Size, w, h)
    End Sub

    Public Sub Save()
        If Bmp IsNot Nothing Then VI.BitmapToDib(Bmp, Ptr, VI.DibStride(Bmp.Width, VI.BPP24), False)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Bmp IsNot Nothing Then Bmp.Dispose()
        If m_Handle.IsAllocated Then m_Handle.Free()
    End Sub
End Class

''' <summary>
''' Makes smaller copies of RGB24 pictures of one size and format.
''' </summary>
Public Class DownSampler
    Public ReadOnly OrigWidth As Integer
    Public ReadOnly OrigHeight As Integer
    Public ReadOnly SrcFourcc As MediaShare.FourCCValue
    Public ReadOnly SrcBpp As Short
    Private m_Out As IntPtr = IntPtr.Zero
    Private m_OutLen As Integer

    Public Sub New(ByVal origW As Integer, ByVal origH As Integer, ByVal srcFcc As MediaShare.FourCCValue, ByVal srcBpp As Short,
                   ByVal dstFcc As MediaShare.FourCCValue, ByVal dstBpp As Short, ByVal dsRatio As Integer, ByVal methodID As Integer)
        OrigWidth = origW
        OrigHeight = origH
        SrcFourcc = srcFcc
        Me.SrcBpp = srcBpp
    End Sub

    ''' <summary>
    ''' The picture shrunk to fit maxW x maxH, keeping its proportions (never enlarged). The copy
    ''' lives in this sampler until the next call or Close.
    ''' </summary>
    Public Function GetThumbNailImage(ByVal image As Object, ByVal imageSize As Integer, ByVal maxW As Integer, ByVal maxH As Integer,
                                      ByRef outPtr As IntPtr, ByRef outSize As Integer, ByRef outW As Integer, ByRef outH As Integer) As Boolean
        If maxW <= 0 OrElse maxH <= 0 OrElse OrigWidth <= 0 OrElse OrigHeight <= 0 Then Return False
        Dim scale As Double = Math.Min(1.0, Math.Min(maxW / OrigWidth, maxH / OrigHeight))
        Dim w As Integer = Math.Max(1, CInt(OrigWidth * scale)), h As Integer = Math.Max(1, CInt(OrigHeight * scale))
        Using src As New DibImage(image, OrigWidth, OrigHeight)
            If src.Bmp Is Nothing Then Return False
            Using small As New Bitmap(w, h, PixelFormat.Format24bppRgb), g As Graphics = Graphics.FromImage(small)
                g.InterpolationMode = Drawing2D.InterpolationMode.Bilinear
                g.DrawImage(src.Bmp, 0, 0, w, h)
                Dim stride As Integer = VI.DibStride(w, VI.BPP24)
                If stride * h > m_OutLen Then
                    If m_Out <> IntPtr.Zero Then Marshal.FreeHGlobal(m_Out)
                    m_OutLen = stride * h
                    m_Out = Marshal.AllocHGlobal(m_OutLen)
                End If
                VI.BitmapToDib(small, m_Out, stride, False)
                outPtr = m_Out
                outSize = stride * h
                outW = w
                outH = h
            End Using
        End Using
        Return True
    End Function

    Public Sub Close()
        If m_Out <> IntPtr.Zero Then Marshal.FreeHGlobal(m_Out)
        m_Out = IntPtr.Zero
        m_OutLen = 0
    End Sub
End Class

''' <summary>
''' Turns or mirrors RGB24 pictures. Half turns and mirrors work in place; quarter turns give a
''' new picture (owned by this object) with width and height swapped.
''' </summary>
Public Class RotateImage
    Private m_Out As IntPtr = IntPtr.Zero
    Private m_OutLen As Integer

    ''' <summary>
    ''' The ceiling-mount correction (IPP, GDI_PLUS) and TRANS_ROT180 turn the picture half round;
    ''' timRotateRight and TRANS_ROT90 a quarter clockwise, TRANS_ROT270 counter-clockwise.
    ''' </summary>
    Public Function RotateImage(ByRef image As IntPtr, ByRef w As Integer, ByRef h As Integer, ByVal bpp As Short, ByVal fcc As Integer,
                                ByVal method As VITypes.eImageTransformMethod, Optional ByVal reserved As Integer = 0) As Boolean
        If image = IntPtr.Zero OrElse w <= 0 OrElse h <= 0 OrElse bpp <> VI.BPP24 Then Return False
        Dim flip As RotateFlipType
        Select Case method
            Case VITypes.eImageTransformMethod.IPP, VITypes.eImageTransformMethod.GDI_PLUS, VITypes.eImageTransformMethod.TRANS_ROT180
                flip = RotateFlipType.Rotate180FlipNone
            Case VITypes.eImageTransformMethod.timRotateRight, VITypes.eImageTransformMethod.TRANS_ROT90
                flip = RotateFlipType.Rotate90FlipNone
            Case VITypes.eImageTransformMethod.TRANS_ROT270
                flip = RotateFlipType.Rotate270FlipNone
            Case VITypes.eImageTransformMethod.TRANS_FLIP
                flip = RotateFlipType.RotateNoneFlipY
            Case VITypes.eImageTransformMethod.TRANS_MIRROR
                flip = RotateFlipType.RotateNoneFlipX
            Case Else
                Return True
        End Select
        Using d As New DibImage(image, w, h)
            If d.Bmp Is Nothing Then Return False
            d.Bmp.RotateFlip(flip)
            If d.Bmp.Width = w Then
                d.Save()
                Return True
            End If
            Dim stride As Integer = VI.DibStride(d.Bmp.Width, VI.BPP24)
            If stride * d.Bmp.Height > m_OutLen Then
                If m_Out <> IntPtr.Zero Then Marshal.FreeHGlobal(m_Out)
                m_OutLen = stride * d.Bmp.Height
                m_Out = Marshal.AllocHGlobal(m_OutLen)
            End If
            VI.BitmapToDib(d.Bmp, m_Out, stride, False)
            image = m_Out
            w = d.Bmp.Width
            h = d.Bmp.Height
        End Using
        Return True
    End Function

    Public Sub Close()
        If m_Out <> IntPtr.Zero Then Marshal.FreeHGlobal(m_Out)
        m_Out = IntPtr.Zero
        m_OutLen = 0
    End Sub
End Class

''' <summary>
''' Finds motion between successive pictures of one size: each picture is reduced to 16x16-pixel
''' blocks of mean brightness, and a block moves when it differs from the last picture by more
''' than the threshold. Each zone (X1, Y1, Width, Height in 1/100000 of the picture) gets the
''' percentage of its blocks that moved.
''' </summary>
Public Class MotionDetectorBase
    Private Const BLOCK As Integer = 16
    Public FrameWidth As Integer
    Public FrameHeight As Integer
    ''' <summary>The last picture with its moving blocks tinted red (RGB24, bottom-up).</summary>
    Public m_MotionLabeledImage As Byte()
    Private m_Zones As IEnumerable
    Private m_Prev() As Integer

    Public Sub New(ByVal zones As IEnumerable, ByVal fcc As MediaShare.FourCCValue, ByVal bpp As Short, ByVal bLabel As Boolean)
        m_Zones = zones
    End Sub

    ''' <summary>
    ''' True when any zone (or, without zones, the whole picture) reaches the camera's
    ''' MotionPercentImageArea of moving blocks. motionValue gets the highest percentage,
    ''' zoneHasMotion one flag per zone, and labeledIndex 1 when m_MotionLabeledImage holds this
    ''' picture.
    ''' </summary>
    Public Function DetectMotion(ByVal image As Object, ByVal imageSize As Integer, ByVal camera As Object, ByVal w As Integer, ByVal h As Integer,
                                 ByRef motionValue As Integer, ByRef labeledIndex As Integer, ByVal bGrayOnly As Boolean, ByRef zoneHasMotion As Boolean()) As Boolean
        Dim pic() As Byte = VI.ToByteArray(image, imageSize)
        Dim stride As Integer = VI.DibStride(w, VI.BPP24)
        If pic Is Nothing OrElse w <= 0 OrElse h <= 0 OrElse pic.Length < stride * h Then Return False
        Dim bw As Integer = (w + BLOCK - 1) \ BLOCK, bh As Integer = (h + BLOCK - 1) \ BLOCK
        Dim cur(bw * bh - 1) As Integer, cnt(bw * bh - 1) As Integer
        For y As Integer = 0 To h - 1
            Dim row As Integer = (h - 1 - y) * stride
            For x As Integer = 0 To w - 1
                Dim k As Integer = (y \ BLOCK) * bw + x \ BLOCK
                cur(k) += (CInt(pic(row + x * 3)) + pic(row + x * 3 + 1) + pic(row + x * 3 + 2)) \ 3
                cnt(k) += 1
            Next
        Next
        For k As Integer = 0 To cur.Length - 1
            cur(k) \= Math.Max(1, cnt(k))
        Next
        Dim sensitivity As Integer = LateValue(camera, "MotionSensitivity", 50)
        Dim threshold As Integer = Math.Max(4, 60 - sensitivity \ 2)
        Dim moved(cur.Length - 1) As Boolean
        If m_Prev IsNot Nothing AndAlso m_Prev.Length = cur.Length AndAlso FrameWidth = w AndAlso FrameHeight = h Then
            For k As Integer = 0 To cur.Length - 1
                moved(k) = Math.Abs(cur(k) - m_Prev(k)) > threshold
            Next
        End If
        m_Prev = cur
        FrameWidth = w
        FrameHeight = h

        Dim percentArea As Integer = LateValue(camera, "MotionPercentImageArea", 1)
        Dim zones As New List(Of Object)
        If m_Zones IsNot Nothing Then
            For Each z As Object In m_Zones
                zones.Add(z)
            Next
        End If
        Dim flags(Math.Max(0, zones.Count - 1)) As Boolean
        Dim any As Boolean = False
        motionValue = 0
        If zones.Count = 0 Then
            motionValue = Percent(moved, bw, 0, 0, bw, bh)
            any = motionValue >= percentArea
        Else
            For i As Integer = 0 To zones.Count - 1
                Dim z As Object = zones(i)
                Dim p As Integer = Percent(moved, bw, CInt(z.X1 * bw \ 100000), CInt(z.Y1 * bh \ 100000),
                                           CInt(Math.Max(1, z.Width * bw \ 100000)), CInt(Math.Max(1, z.Height * bh \ 100000)))
                Try
                    z.PercentValue = p
                Catch ex As Exception
                End Try
                flags(i) = p >= percentArea
                any = any OrElse flags(i)
                motionValue = Math.Max(motionValue, p)
            Next
        End If
        zoneHasMotion = flags

        labeledIndex = 0
        If Not bGrayOnly Then
            Dim lab() As Byte = CType(pic.Clone(), Byte())
            For y As Integer = 0 To h - 1
                Dim row As Integer = (h - 1 - y) * stride
                For x As Integer = 0 To w - 1
                    If moved((y \ BLOCK) * bw + x \ BLOCK) Then lab(row + x * 3 + 2) = 255
                Next
            Next
            m_MotionLabeledImage = lab
            labeledIndex = 1
        End If
        Return any
    End Function

    Private Shared Function Percent(ByVal moved() As Boolean, ByVal bw As Integer, ByVal x0 As Integer, ByVal y0 As Integer, ByVal w As Integer, ByVal h As Integer) As Integer
        Dim bh As Integer = moved.Length \ bw
        Dim n As Integer = 0, m As Integer = 0
        For y As Integer = Math.Max(0, y0) To Math.Min(bh, y0 + h) - 1
            For x As Integer = Math.Max(0, x0) To Math.Min(bw, x0 + w) - 1
                n += 1
                If moved(y * bw + x) Then m += 1
            Next
        Next
        Return If(n = 0, 0, m * 100 \ n)
    End Function

    Private Shared Function LateValue(ByVal o As Object, ByVal name As String, ByVal def As Integer) As Integer
        If o Is Nothing Then Return def
        Try
            Return CInt(CallByName(o, name, CallType.Get))
        Catch ex As Exception
            Return def
        End Try
    End Function

    Public Sub Close()
        m_Prev = Nothing
        m_MotionLabeledImage = Nothing
    End Sub
End Class

''' <summary>
''' Burns a camera's title, and optionally the time, into RGB24 pictures at a corner.
''' </summary>
Public Class CameraTitleWatermark
    Public Enum WatermarkPosition
        TopLeft = 0
        TopRight = 1
        BottomLeft = 2
        BottomRight = 3
        Bottom_Right = 3
        Bottom = 4
    End Enum

    Private m_Title As String
    Private m_Position As WatermarkPosition
    Private m_Color As Color
    Private m_WithTime As Boolean
    Private m_Font As Font

    Public Sub New(ByVal w As Integer, ByVal h As Integer, ByVal bpp As Short, ByVal title As String, ByVal position As WatermarkPosition,
                   ByVal textColor As Color, Optional ByVal bWithTime As Boolean = False)
        m_Title = title
        m_Position = position
        m_Color = textColor
        m_WithTime = bWithTime
        m_Font = New Font(FontFamily.GenericSansSerif, Math.Max(8, h \ 30), FontStyle.Bold, GraphicsUnit.Pixel)
    End Sub

    ''' <summary>
    ''' Writes the title (and the time when made so) onto the picture in its own memory, over a
    ''' dark band so it stays readable.
    ''' </summary>
    Public Function BurnTitleRGB24(ByVal image As Object, ByVal time As DateTime, ByVal w As Integer, ByVal h As Integer, Optional ByVal bLocalTime As Boolean = False) As Boolean
        If w <= 0 OrElse h <= 0 Then Return False
        Dim text As String = m_Title
        If m_WithTime Then text = (text & " " & time.ToString("yyyy-MM-dd HH:mm:ss")).Trim()
        If String.IsNullOrEmpty(text) Then Return False
        Try
            Using d As New DibImage(image, w, h)
                If d.Bmp Is Nothing Then Return False
                Using g As Graphics = Graphics.FromImage(d.Bmp), br As New SolidBrush(m_Color), back As New SolidBrush(Color.FromArgb(128, 0, 0, 0))
                    Dim sz As SizeF = g.MeasureString(text, m_Font)
                    Dim x As Single, y As Single
                    Select Case m_Position
                        Case WatermarkPosition.TopLeft : x = 4 : y = 4
                        Case WatermarkPosition.TopRight : x = w - sz.Width - 4 : y = 4
                        Case WatermarkPosition.BottomLeft : x = 4 : y = h - sz.Height - 4
                        Case WatermarkPosition.Bottom : x = (w - sz.Width) / 2 : y = h - sz.Height - 4
                        Case Else : x = w - sz.Width - 4 : y = h - sz.Height - 4
                    End Select
                    g.FillRectangle(back, x, y, sz.Width, sz.Height)
                    g.DrawString(text, m_Font, br, x, y)
                End Using
                d.Save()
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class

''' <summary>
''' Burns the company's name as a faint mark into the lower right of exported pictures. An OEM
''' build (bConstraint) carries no company mark.
''' </summary>
Public Class LogoBurner
    Private m_W As Integer
    Private m_H As Integer
    Private m_Constraint As Boolean

    Public Sub New(ByVal w As Integer, ByVal h As Integer, ByVal bpp As Short, ByVal fcc As MediaShare.FourCCValue, ByVal bConstraint As Boolean)
        m_W = w
        m_H = h
        m_Constraint = bConstraint
    End Sub

    Public Function WaterMarkLogo(ByVal image As Object) As Boolean
        If m_Constraint OrElse m_W <= 0 OrElse m_H <= 0 Then Return False
        Dim name As String = Application.CompanyName
        If String.IsNullOrEmpty(name) Then Return False
        Using d As New DibImage(image, m_W, m_H)
            If d.Bmp Is Nothing Then Return False
            Using g As Graphics = Graphics.FromImage(d.Bmp), f As New Font(FontFamily.GenericSansSerif, Math.Max(8, m_H \ 20), FontStyle.Bold, GraphicsUnit.Pixel),
                  br As New SolidBrush(Color.FromArgb(96, 255, 255, 255))
                Dim sz As SizeF = g.MeasureString(name, f)
                g.DrawString(name, f, br, m_W - sz.Width - 8, m_H - sz.Height - 8)
            End Using
            d.Save()
        End Using
        Return True
    End Function

    Public Sub Close()
        m_W = 0
    End Sub
End Class

''' <summary>
''' Encodes RGB24 pictures as JPEG. Quality 1 to 5 gives JPEG quality 50 to 90.
''' </summary>
Public Class CompressorMJPEG
    Private m_W As Integer
    Private m_H As Integer
    Private m_Quality As Long
    Private m_Out As IntPtr = IntPtr.Zero
    Private m_OutLen As Integer

    Public Sub New(ByVal w As Integer, ByVal h As Integer, ByVal fcc As MediaShare.FourCCValue, ByVal bpp As Short, ByVal quality As Integer, ByVal bFlip As Boolean)
        m_W = w
        m_H = h
        m_Quality = 40 + 10 * Math.Max(1, Math.Min(5, quality))
    End Sub

    ''' <summary>The picture as JPEG bytes in memory this compressor owns until the next call.</summary>
    Public Function Compress(ByVal image As Object, ByVal imageSize As Integer, ByRef jpg As IntPtr, ByRef jpgSize As Integer, ByRef isKey As Boolean,
                             ByVal bFlip As Boolean, ByVal bReserved As Boolean, ByVal iReserved As Integer) As Boolean
        Dim b() As Byte = EncodeJpeg(image, m_W, m_H, m_Quality)
        If b Is Nothing Then Return False
        If b.Length > m_OutLen Then
            If m_Out <> IntPtr.Zero Then Marshal.FreeHGlobal(m_Out)
            m_OutLen = b.Length
            m_Out = Marshal.AllocHGlobal(m_OutLen)
        End If
        Marshal.Copy(b, 0, m_Out, b.Length)
        jpg = m_Out
        jpgSize = b.Length
        isKey = True
        Return True
    End Function

    Friend Shared Function EncodeJpeg(ByVal image As Object, ByVal w As Integer, ByVal h As Integer, ByVal quality As Long) As Byte()
        Using d As New DibImage(image, w, h)
            If d.Bmp Is Nothing Then Return Nothing
            Dim codec As ImageCodecInfo = Array.Find(ImageCodecInfo.GetImageEncoders(), Function(c) c.FormatID = ImageFormat.Jpeg.Guid)
            Using ps As New EncoderParameters(1), ms As New IO.MemoryStream
                ps.Param(0) = New EncoderParameter(Encoder.Quality, quality)
                d.Bmp.Save(ms, codec, ps)
                Return ms.ToArray()
            End Using
        End Using
    End Function

    Public Sub Close()
        If m_Out <> IntPtr.Zero Then Marshal.FreeHGlobal(m_Out)
        m_Out = IntPtr.Zero
        m_OutLen = 0
    End Sub
End Class

''' <summary>
''' Finds the image circle of a fisheye (360-degree) lens in an RGB24 picture: the lens shows a
''' bright disc on a dark border, so the disc is taken as the bounding box of the pixels
''' brighter than a quarter of the picture's mean brightness.
''' </summary>
Public Class VIDeWarp
    ''' <summary>Copy of an unmanaged picture, kept for the next one of the same size.</summary>
    Private m_Pic() As Byte

    Public Function GetSphereParams(ByVal image As Object, ByVal imageSize As Integer, ByVal w As Integer, ByVal h As Integer,
                                    ByRef centerX As Integer, ByRef centerY As Integer, ByRef radius As Integer) As Boolean
        Dim stride As Integer = VI.DibStride(w, VI.BPP24)
        If w <= 0 OrElse h <= 0 OrElse imageSize < stride * h Then Return False
        Dim pic() As Byte
        If TypeOf image Is IntPtr AndAlso CType(image, IntPtr) <> IntPtr.Zero Then
            If m_Pic Is Nothing OrElse m_Pic.Length <> stride * h Then m_Pic = New Byte(stride * h - 1) {}
            Marshal.Copy(CType(image, IntPtr), m_Pic, 0, m_Pic.Length)
            pic = m_Pic
        Else
            pic = VI.ToByteArray(image, imageSize)
        End If
        If pic Is Nothing OrElse pic.Length < stride * h Then Return False
        Dim lum As Func(Of Integer, Integer, Integer) = Function(x, y) (CInt(pic(y * stride + x * 3)) + pic(y * stride + x * 3 + 1) + pic(y * stride + x * 3 + 2)) \ 3
        Dim sum As Long = 0
        For y As Integer = 0 To h - 1 Step 4
            For x As Integer = 0 To w - 1 Step 4
                sum += lum(x, y)
            Next
        Next
        Dim limit As Integer = CInt(sum \ Math.Max(1, ((h + 3) \ 4) * ((w + 3) \ 4)) \ 4)
        Dim left As Integer = w, right As Integer = -1, top As Integer = h, bottom As Integer = -1
        For y As Integer = 0 To h - 1
            For x As Integer = 0 To w - 1
                If lum(x, y) > limit Then
                    left = Math.Min(left, x) : right = Math.Max(right, x)
                    top = Math.Min(top, y) : bottom = Math.Max(bottom, y)
                End If
            Next
        Next
        If right <= left OrElse bottom <= top Then Return False
        centerX = (left + right) \ 2
        ' Rows are stored bottom-up; the centre is given from the top.
        centerY = h - 1 - (top + bottom) \ 2
        radius = Math.Max(right - left, bottom - top) \ 2
        Return True
    End Function

    Public Sub Close()
        m_Pic = Nothing
    End Sub
End Class
