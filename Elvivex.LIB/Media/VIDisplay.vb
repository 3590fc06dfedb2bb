' Stand-ins for the video renderers (DrawDib, DirectShow overlay, Direct3D). None of them exists
' on this platform; each one here draws the decoded picture into the window handle it is given
' with GDI+, and Blackout paints that window black. Direct3D is never found, and the
' DirectX version check answers GDI.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

''' <summary>
''' Draws decoded pictures (bottom-up RGB24, or JPEG bytes when the format is MJPG) into a
''' window. A display keeps its own zoom (a region of the source, in 0..1 of each side) and an
''' optional highlighted region drawn over the picture.
''' </summary>
Public MustInherit Class VIDisplay

    Public Shared DefaultViType As VITypes.VideoRenderer = VITypes.VideoRenderer.GDI

    Protected m_ZoomX1 As Double = 0, m_ZoomY1 As Double = 0, m_ZoomX2 As Double = 1, m_ZoomY2 As Double = 1
    Protected m_HighLight As RectangleF = RectangleF.Empty
    Protected m_LastHandle As IntPtr = IntPtr.Zero
    Protected m_LastWidth As Integer
    Protected m_LastHeight As Integer

    ''' <summary>
    ''' Draws the source rectangle (sx, sy, sw, sh; all zero for the whole picture) of an imgW x
    ''' imgH picture into the rectangle dx, dy, dw, dh of the window. False when nothing was drawn.
    ''' </summary>
    Public Overridable Function Draw(ByVal image As Object, ByVal imageSize As Integer, ByVal hwnd As IntPtr,
                                     ByVal dx As Integer, ByVal dy As Integer, ByVal dw As Integer, ByVal dh As Integer,
                                     ByVal sx As Integer, ByVal sy As Integer, ByVal sw As Integer, ByVal sh As Integer,
                                     ByVal imgW As Integer, ByVal imgH As Integer, ByVal fcc As Integer, ByVal bpp As Short, ByVal bFlip As Boolean) As Boolean
        If image Is Nothing OrElse hwnd = IntPtr.Zero OrElse dw <= 0 OrElse dh <= 0 Then Return False
        Dim bmp As Bitmap = ToBitmap(image, imageSize, imgW, imgH, fcc, bFlip)
        If bmp Is Nothing Then Return False
        If sw <= 0 OrElse sh <= 0 Then
            sx = 0 : sy = 0 : sw = bmp.Width : sh = bmp.Height
        End If
        Dim src As New RectangleF(CSng(sx + m_ZoomX1 * sw), CSng(sy + m_ZoomY1 * sh), CSng((m_ZoomX2 - m_ZoomX1) * sw), CSng((m_ZoomY2 - m_ZoomY1) * sh))
        Dim paint As Func(Of Boolean) = Function() DrawOnWindow(bmp, hwnd, New RectangleF(dx, dy, dw, dh), src, imgW, imgH)
        Dim ctl As Control = Control.FromHandle(hwnd)
        If ctl Is Nothing OrElse Not ctl.InvokeRequired Then Return paint()
        ' GDI+ here can't draw from two threads at once, and the window's own thread may destroy it
        ' while a stream thread draws; so the picture is drawn on the window's thread. The stream
        ' thread waits for it a moment, never so long that a window which waits on it would hang.
        Try
            Dim ar As IAsyncResult = ctl.BeginInvoke(paint)
            Return Not ar.AsyncWaitHandle.WaitOne(500) OrElse CBool(ctl.EndInvoke(ar))
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function DrawOnWindow(ByVal bmp As Bitmap, ByVal hwnd As IntPtr, ByVal dest As RectangleF, ByVal src As RectangleF, ByVal imgW As Integer, ByVal imgH As Integer) As Boolean
        Try
            Using g As Graphics = GraphicsOf(hwnd)
                If g Is Nothing Then Return False
                g.InterpolationMode = Drawing2D.InterpolationMode.Bilinear
                g.DrawImage(bmp, dest, src, GraphicsUnit.Pixel)
                If Not m_HighLight.IsEmpty Then
                    Using p As New Pen(Color.Yellow, 2)
                        g.DrawRectangle(p, dest.X + m_HighLight.X * dest.Width, dest.Y + m_HighLight.Y * dest.Height, m_HighLight.Width * dest.Width, m_HighLight.Height * dest.Height)
                    End Using
                End If
            End Using
            m_LastHandle = hwnd
            m_LastWidth = imgW
            m_LastHeight = imgH
            Return True
        Catch ex As Exception
            Return False
        Finally
            bmp.Dispose()
        End Try
    End Function

    ''' <summary>Paints the w x h area of the window black.</summary>
    Public Overridable Sub Blackout(ByVal hwnd As IntPtr, ByVal w As Integer, ByVal h As Integer)
        If hwnd = IntPtr.Zero OrElse w <= 0 OrElse h <= 0 Then Exit Sub
        Try
            Dim ctl As Control = Control.FromHandle(hwnd)
            If ctl IsNot Nothing AndAlso ctl.InvokeRequired Then
                ctl.BeginInvoke(New Action(Of IntPtr, Integer, Integer)(AddressOf Blackout), hwnd, w, h)
                Exit Sub
            End If
            Using g As Graphics = GraphicsOf(hwnd)
                If g IsNot Nothing Then g.FillRectangle(Brushes.Black, 0, 0, w, h)
            End Using
        Catch ex As Exception
        End Try
    End Sub

    Public Overridable Sub Close()
        m_LastHandle = IntPtr.Zero
        m_HighLight = RectangleF.Empty
    End Sub

    ''' <summary>Zooms in twice around the point x, y (0..1 of the shown region).</summary>
    Public Sub ProcessZoomIn(ByVal x As Double, ByVal y As Double)
        Dim w As Double = (m_ZoomX2 - m_ZoomX1) / 2, h As Double = (m_ZoomY2 - m_ZoomY1) / 2
        Dim cx As Double = m_ZoomX1 + x * (m_ZoomX2 - m_ZoomX1), cy As Double = m_ZoomY1 + y * (m_ZoomY2 - m_ZoomY1)
        m_ZoomX1 = Math.Max(0, Math.Min(1 - w, cx - w / 2))
        m_ZoomY1 = Math.Max(0, Math.Min(1 - h, cy - h / 2))
        m_ZoomX2 = m_ZoomX1 + w
        m_ZoomY2 = m_ZoomY1 + h
    End Sub

    ''' <summary>Shows the whole picture again.</summary>
    Public Sub ProcessZoomOut(ByVal x As Double, ByVal y As Double)
        m_ZoomX1 = 0 : m_ZoomY1 = 0 : m_ZoomX2 = 1 : m_ZoomY2 = 1
    End Sub

    ''' <summary>Shows the region x1, y1 to x2, y2 (0..1) of the region shown now.</summary>
    Public Sub ProcessZoomRegion(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
        If x2 <= x1 OrElse y2 <= y1 Then Exit Sub
        Dim w As Double = m_ZoomX2 - m_ZoomX1, h As Double = m_ZoomY2 - m_ZoomY1
        Dim nx1 As Double = m_ZoomX1 + Math.Max(0, x1) * w, ny1 As Double = m_ZoomY1 + Math.Max(0, y1) * h
        m_ZoomX2 = m_ZoomX1 + Math.Min(1, x2) * w
        m_ZoomY2 = m_ZoomY1 + Math.Min(1, y2) * h
        m_ZoomX1 = nx1
        m_ZoomY1 = ny1
    End Sub

    ''' <summary>Outlines the region x1, y1 to x2, y2 (0..1 of the window) on each drawn frame.</summary>
    Public Sub HighlightRegion(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
        If x2 <= x1 OrElse y2 <= y1 Then
            m_HighLight = RectangleF.Empty
        Else
            m_HighLight = New RectangleF(CSng(x1), CSng(y1), CSng(x2 - x1), CSng(y2 - y1))
        End If
    End Sub

    ''' <summary>
    ''' Graphics of the window's control; Nothing once the control or its form is closing, as the
    ''' stream threads go on drawing for a moment after a window closes.
    ''' </summary>
    Protected Shared Function GraphicsOf(ByVal hwnd As IntPtr) As Graphics
        Dim ctl As Control = Control.FromHandle(hwnd)
        If ctl Is Nothing OrElse ctl.IsDisposed OrElse ctl.Disposing OrElse Not ctl.IsHandleCreated Then Return Nothing
        Dim frm As Form = ctl.FindForm()
        If frm IsNot Nothing AndAlso (frm.IsDisposed OrElse frm.Disposing OrElse Not frm.Visible) Then Return Nothing
        Return ctl.CreateGraphics()
    End Function

    ''' <summary>The picture as a Bitmap: JPEG bytes are decoded, RGB24 is copied.</summary>
    Protected Shared Function ToBitmap(ByVal image As Object, ByVal imageSize As Integer, ByVal w As Integer, ByVal h As Integer, ByVal fcc As Integer, ByVal bTopDown As Boolean) As Bitmap
        If fcc = MediaShare.FourCCValue.MJPG OrElse fcc = MediaShare.FourCCValue.FOURCC_JPG Then
            Dim b() As Byte = VI.ToByteArray(image, imageSize)
            If b Is Nothing Then Return Nothing
            Try
                Using ms As New IO.MemoryStream(b), img As Image = System.Drawing.Image.FromStream(ms)
                    Return New Bitmap(img)
                End Using
            Catch ex As Exception
                Return Nothing
            End Try
        End If
        If TypeOf image Is IntPtr Then
            Dim bmp As Bitmap = VI.RGB24ToBitmap(CType(image, IntPtr), imageSize, w, h)
            If bmp IsNot Nothing AndAlso bTopDown Then bmp.RotateFlip(RotateFlipType.RotateNoneFlipY)
            Return bmp
        ElseIf TypeOf image Is Byte() Then
            Dim gh As GCHandle = GCHandle.Alloc(image, GCHandleType.Pinned)
            Try
                Dim bmp As Bitmap = VI.RGB24ToBitmap(gh.AddrOfPinnedObject(), imageSize, w, h)
                If bmp IsNot Nothing AndAlso bTopDown Then bmp.RotateFlip(RotateFlipType.RotateNoneFlipY)
                Return bmp
            Finally
                gh.Free()
            End Try
        End If
        Return Nothing
    End Function
End Class

''' <summary>Stand-in for the DrawDib renderer: GDI+ drawing.</summary>
Public Class VIDisplayDrawDib
    Inherits VIDisplay
End Class

''' <summary>
''' Stand-in for the DirectShow renderer: GDI+ drawing. It remembers the window and frame size
''' it was made for; low-CPU mode draws every second frame.
''' </summary>
Public Class VIDisplayDShow
    Inherits VIDisplay

    Public m_ControlHandle As IntPtr = IntPtr.Zero
    Public m_FrameWidth As Integer
    Public m_FrameHeight As Integer
    Private m_LowCpu As Boolean
    Private m_FrameCount As Long

    Public Sub New(ByVal frameRate As Integer, ByVal renderer As VITypes.VideoRenderer, ByVal bLowCpu As Boolean, ByVal width As Integer, ByVal height As Integer)
        m_LowCpu = bLowCpu
        m_FrameWidth = width
        m_FrameHeight = height
    End Sub

    Public ReadOnly Property bIsLowCpuMode() As Boolean
        Get
            Return m_LowCpu
        End Get
    End Property

    Public Sub UpdateCpuMode(ByVal bLowCpu As Boolean)
        m_LowCpu = bLowCpu
    End Sub

    ''' <summary>The highlight is an overlay: zooming drops it.</summary>
    Public Sub DisableOverlay()
        HighlightRegion(0, 0, 0, 0)
    End Sub

    Public Overrides Function Draw(ByVal image As Object, ByVal imageSize As Integer, ByVal hwnd As IntPtr,
                                   ByVal dx As Integer, ByVal dy As Integer, ByVal dw As Integer, ByVal dh As Integer,
                                   ByVal sx As Integer, ByVal sy As Integer, ByVal sw As Integer, ByVal sh As Integer,
                                   ByVal imgW As Integer, ByVal imgH As Integer, ByVal fcc As Integer, ByVal bpp As Short, ByVal bFlip As Boolean) As Boolean
        m_ControlHandle = hwnd
        If m_FrameWidth = 0 OrElse m_FrameHeight = 0 Then
            m_FrameWidth = imgW
            m_FrameHeight = imgH
        End If
        m_FrameCount += 1
        If m_LowCpu AndAlso (m_FrameCount Mod 2) = 0 Then Return True
        Return MyBase.Draw(image, imageSize, hwnd, dx, dy, dw, dh, sx, sy, sw, sh, imgW, imgH, fcc, bpp, bFlip)
    End Function
End Class

''' <summary>
''' Stand-in for the Direct3D renderer: GDI+ drawing. Direct3D is never available here.
''' </summary>
Public Class VIDisplayDX3D
    Inherits VIDisplay

    Public Sub New(ByVal frameRate As Integer)
    End Sub

    Public Shared Function bSupportDx3d() As Boolean
        Return False
    End Function

    Public ReadOnly Property CurCtrlHandle() As IntPtr
        Get
            Return m_LastHandle
        End Get
    End Property
    Public ReadOnly Property CurFrameWidth() As Integer
        Get
            Return m_LastWidth
        End Get
    End Property
    Public ReadOnly Property CurFrameHeight() As Integer
        Get
            Return m_LastHeight
        End Get
    End Property

    Public Overloads Sub ProcessZoomIn(ByVal hwnd As IntPtr, ByVal x As Double, ByVal y As Double)
        ProcessZoomIn(x, y)
    End Sub
    Public Overloads Sub ProcessZoomOut(ByVal hwnd As IntPtr, ByVal x As Double, ByVal y As Double, ByVal bRedraw As Boolean)
        ProcessZoomOut(x, y)
    End Sub
    Public Overloads Sub ProcessZoomRegion(ByVal hwnd As IntPtr, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
        ProcessZoomRegion(x1, y1, x2, y2)
    End Sub
    Public Sub SetHighLightRegion(ByVal hwnd As IntPtr, ByVal bEnable As Boolean, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
        If bEnable Then HighlightRegion(x1, y1, x2, y2) Else HighlightRegion(0, 0, 0, 0)
    End Sub
End Class

Partial Public NotInheritable Class VI

    ''' <summary>
    ''' Renderer to use: no DirectX exists on this platform, so pictures are drawn with GDI.
    ''' </summary>
    Public Shared Function DetectDirectXVersion() As VITypes.VideoRenderer
        Return VITypes.VideoRenderer.GDI
    End Function

End Class
