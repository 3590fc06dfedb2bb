Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports Elvivex.LIB

''' <summary>
''' Shows a fisheye (360-degree) camera next to views unwarped from its circle: in QuadView the
''' sphere takes one quarter and three views of 120 degrees each take the others; in Standard
''' (and Panorama) one panorama of the whole circle sits beside the sphere. Dragging on the sphere turns the
''' views. Standing alone the window shows the sphere itself; placed in a cell, the cell's
''' display shows it where SetDispCtrl says.
''' </summary>
Public Class UnWarpCombinationWindow_Live
    Inherits Form

    Public Enum DisplayViewType
        Standard
        QuadView
        Panorama
        Quad = QuadView
    End Enum

    Private ReadOnly m_picViews(2) As PictureBox
    Private ReadOnly m_lblSphere As New Label
    Private m_Mode As DisplayViewType = DisplayViewType.QuadView
    Private m_rcSphere As Rectangle
    Private m_dRotation As Double
    Private m_dDragStartAngle As Double
    Private m_bDragging As Boolean

    Public Sub New(ByVal bUseDirectX As Boolean)
        BackColor = Color.Black
        Size = New Size(640, 480)
        m_lblSphere.BackColor = Color.Black
        Controls.Add(m_lblSphere)
        For i As Integer = 0 To 2
            m_picViews(i) = New PictureBox With {.SizeMode = PictureBoxSizeMode.StretchImage, .BackColor = Color.Black}
            Controls.Add(m_picViews(i))
        Next
        AddHandler m_lblSphere.MouseDown, Sub(s, e) SphereCtrlMouseDown(e)
        AddHandler m_lblSphere.MouseMove, Sub(s, e) SphereCtrlMouseMove(e, m_lblSphere.Width, m_lblSphere.Height)
        AddHandler m_lblSphere.MouseUp, Sub(s, e) SphereCtrlMouseUp(e, m_lblSphere.Width, m_lblSphere.Height)
        SetDispCtrl(Width \ 2, Height \ 2, 0, 0)
    End Sub

    Public WriteOnly Property SetMode() As DisplayViewType
        Set(ByVal value As DisplayViewType)
            m_Mode = value
            LayoutViews()
        End Set
    End Property

    ''' <summary>The label showing the sphere, or Nothing while a cell's display shows it.</summary>
    Public ReadOnly Property SphereLabel() As Label
        Get
            Return If(TopLevel, m_lblSphere, Nothing)
        End Get
    End Property

    Public ReadOnly Property SphereControlHandle() As IntPtr
        Get
            Return If(SphereLabel Is Nothing, IntPtr.Zero, m_lblSphere.Handle)
        End Get
    End Property

    Public Sub SetCameraName(ByVal strName As String)
        Text = strName
    End Sub

    ''' <summary>Where the sphere is shown; the views take the rest of the 2 x 2 grid.</summary>
    Public Sub SetDispCtrl(ByVal w As Integer, ByVal h As Integer, ByVal left As Integer, ByVal top As Integer)
        m_rcSphere = New Rectangle(left, top, w, h)
        LayoutViews()
    End Sub

    Private Sub LayoutViews()
        Dim r As Rectangle = m_rcSphere
        m_lblSphere.Bounds = r
        m_lblSphere.Visible = TopLevel
        If m_Mode = DisplayViewType.QuadView Then
            m_picViews(0).Bounds = New Rectangle(r.Right, r.Top, r.Width, r.Height)
            m_picViews(1).Bounds = New Rectangle(r.Left, r.Bottom, r.Width, r.Height)
            m_picViews(2).Bounds = New Rectangle(r.Right, r.Bottom, r.Width, r.Height)
            m_picViews(1).Visible = True
            m_picViews(2).Visible = True
        Else
            m_picViews(0).Bounds = New Rectangle(r.Right, r.Top, r.Width, r.Height * 2)
            m_picViews(1).Visible = False
            m_picViews(2).Visible = False
        End If
    End Sub

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        LayoutViews()
    End Sub

    Private Function AngleAt(ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer) As Double
        Return Math.Atan2(y - h / 2, x - w / 2)
    End Function

    Public Sub SphereCtrlMouseDown(ByVal e As MouseEventArgs)
        If e.Button <> MouseButtons.Left Then Return
        m_bDragging = True
        m_dDragStartAngle = AngleAt(e.X, e.Y, m_rcSphere.Width, m_rcSphere.Height) - m_dRotation
    End Sub

    Public Sub SphereCtrlMouseMove(ByVal e As MouseEventArgs, ByVal w As Integer, ByVal h As Integer)
        If m_bDragging Then m_dRotation = AngleAt(e.X, e.Y, w, h) - m_dDragStartAngle
    End Sub

    Public Sub SphereCtrlMouseUp(ByVal e As MouseEventArgs, ByVal w As Integer, ByVal h As Integer)
        SphereCtrlMouseMove(e, w, h)
        m_bDragging = False
    End Sub

    ''' <summary>
    ''' Takes a new frame (a bottom-up 24 or 32 bit picture) and unwarps the circle of radius
    ''' around (cx, cy) into the views. A radius of 0 uses the largest circle of the frame.
    ''' </summary>
    Public Sub SphereRefreshImages(ByVal CurImage As Object, ByVal CurImageSize As Integer, ByVal CurBpp As Short, ByVal Fourcc As MediaShare.FourCCValue,
                                   ByVal CurWidth As Integer, ByVal CurHeight As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal radius As Integer, ByVal ExternalDisp As VIDisplay)
        If IsDisposed OrElse (CurBpp <> 24 AndAlso CurBpp <> 32) OrElse CurWidth <= 0 OrElse CurHeight <= 0 Then Return
        Dim px As Integer = CurBpp \ 8
        Dim stride As Integer = ((CurWidth * px) + 3) And Not 3
        If CurImageSize < stride * CurHeight Then Return
        Dim src(stride * CurHeight - 1) As Byte
        If TypeOf CurImage Is IntPtr Then
            Marshal.Copy(CType(CurImage, IntPtr), src, 0, src.Length)
        ElseIf TypeOf CurImage Is Byte() Then
            Array.Copy(CType(CurImage, Byte()), src, src.Length)
        Else
            Return
        End If
        If radius <= 0 Then
            cx = CurWidth \ 2 : cy = CurHeight \ 2 : radius = Math.Min(CurWidth, CurHeight) \ 2
        End If
        Dim nViews As Integer = If(m_Mode = DisplayViewType.QuadView, 3, 1)
        Dim bmps(nViews - 1) As Bitmap
        For i As Integer = 0 To nViews - 1
            Dim dSpan As Double = 2 * Math.PI / nViews
            bmps(i) = Unwarp(src, stride, px, CurHeight, cx, cy, radius, m_dRotation + i * dSpan, dSpan, If(nViews = 1, 640, 320), 240)
        Next
        Dim bmpSphere As Bitmap = If(TopLevel, DibToBitmap(src, stride, px, CurWidth, CurHeight), Nothing)
        BeginInvoke(New MethodInvoker(Sub() ShowImages(bmps, bmpSphere)))
    End Sub

    Private Sub ShowImages(ByVal bmps() As Bitmap, ByVal bmpSphere As Bitmap)
        For i As Integer = 0 To bmps.Length - 1
            Dim old As Image = m_picViews(i).Image
            m_picViews(i).Image = bmps(i)
            If old IsNot Nothing Then old.Dispose()
        Next
        If bmpSphere IsNot Nothing Then
            Dim old As Image = m_lblSphere.Image
            m_lblSphere.Image = New Bitmap(bmpSphere, m_lblSphere.Size)
            bmpSphere.Dispose()
            If old IsNot Nothing Then old.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' The part of the ring from angle dStart over dSpan, outer edge at the top, as a w x h
    ''' picture (nearest pixel).
    ''' </summary>
    Private Shared Function Unwarp(ByVal src() As Byte, ByVal stride As Integer, ByVal px As Integer, ByVal srcH As Integer,
                                   ByVal cx As Integer, ByVal cy As Integer, ByVal radius As Integer, ByVal dStart As Double, ByVal dSpan As Double,
                                   ByVal w As Integer, ByVal h As Integer) As Bitmap
        Dim bmp As New Bitmap(w, h, PixelFormat.Format24bppRgb)
        Dim bd As BitmapData = bmp.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.WriteOnly, PixelFormat.Format24bppRgb)
        Dim dst(bd.Stride * h - 1) As Byte
        Dim srcW As Integer = stride \ px
        For y As Integer = 0 To h - 1
            Dim r As Double = radius * (1.0 - y / h)
            For x As Integer = 0 To w - 1
                Dim a As Double = dStart + dSpan * x / w
                Dim sx As Integer = CInt(cx + r * Math.Cos(a))
                Dim sy As Integer = CInt(cy + r * Math.Sin(a))
                If sx < 0 OrElse sy < 0 OrElse sx >= srcW OrElse sy >= srcH Then Continue For
                Dim si As Integer = (srcH - 1 - sy) * stride + sx * px
                Dim di As Integer = y * bd.Stride + x * 3
                dst(di) = src(si) : dst(di + 1) = src(si + 1) : dst(di + 2) = src(si + 2)
            Next
        Next
        Marshal.Copy(dst, 0, bd.Scan0, dst.Length)
        bmp.UnlockBits(bd)
        Return bmp
    End Function

    Private Shared Function DibToBitmap(ByVal src() As Byte, ByVal stride As Integer, ByVal px As Integer, ByVal w As Integer, ByVal h As Integer) As Bitmap
        Dim bmp As New Bitmap(w, h, If(px = 4, PixelFormat.Format32bppRgb, PixelFormat.Format24bppRgb))
        Dim bd As BitmapData = bmp.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.WriteOnly, bmp.PixelFormat)
        For y As Integer = 0 To h - 1
            Marshal.Copy(src, (h - 1 - y) * stride, bd.Scan0 + y * bd.Stride, Math.Min(stride, bd.Stride))
        Next
        bmp.UnlockBits(bd)
        Return bmp
    End Function
End Class

''' <summary>The combination window of the recorded-video player.</summary>
Public Class UnWarpCombinationWindow_Playback
    Inherits UnWarpCombinationWindow_Live

    Public Sub New()
        MyBase.New(False)
    End Sub
End Class
