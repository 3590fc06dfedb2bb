Partial Public Module MediaShare

''' <summary>
''' A small picture of the whole frame, shown over a zoomed window, with the zoomed part framed.
''' X1, Y1, X2, Y2 are that part in percent of the frame. Dragging the frame moves the zoom and
''' raises ZoomChanged.
''' </summary>
Public Class WindowOverview
    Inherits Control

    Public X1 As Integer
    Public Y1 As Integer
    Public X2 As Integer
    Public Y2 As Integer
    Public Event ZoomChanged()

    Private m_Image As Bitmap
    Private m_DragStart As Point
    Private m_Dragging As Boolean

    Public Sub New()
        Size = New Size(160, 120)
        BackColor = Color.Black
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    ''' <summary>Takes the frame (or its source part sx, sy, sw, sh) as the overview picture.</summary>
    Public Sub Draw(ByVal image As Object, ByVal imageSize As Integer, ByVal sx As Integer, ByVal sy As Integer, ByVal sw As Integer, ByVal sh As Integer,
                    ByVal w As Integer, ByVal h As Integer, ByVal fcc As Integer, ByVal bpp As Short)
        Dim bmp As Bitmap = Nothing
        If TypeOf image Is IntPtr Then
            bmp = VI.RGB24ToBitmap(CType(image, IntPtr), imageSize, w, h)
        ElseIf TypeOf image Is Byte() Then
            Dim gh = Runtime.InteropServices.GCHandle.Alloc(image, Runtime.InteropServices.GCHandleType.Pinned)
            Try
                bmp = VI.RGB24ToBitmap(gh.AddrOfPinnedObject(), imageSize, w, h)
            Finally
                gh.Free()
            End Try
        End If
        If bmp Is Nothing Then Exit Sub
        Dim thumb As New Bitmap(Width, Height)
        Using g As Graphics = Graphics.FromImage(thumb)
            If sw > 0 AndAlso sh > 0 Then
                g.DrawImage(bmp, New Rectangle(0, 0, Width, Height), New Rectangle(sx, sy, sw, sh), GraphicsUnit.Pixel)
            Else
                g.DrawImage(bmp, 0, 0, Width, Height)
            End If
        End Using
        bmp.Dispose()
        Dim old As Bitmap = m_Image
        m_Image = thumb
        If old IsNot Nothing Then old.Dispose()
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        If m_Image IsNot Nothing Then e.Graphics.DrawImage(m_Image, 0, 0)
        e.Graphics.DrawRectangle(Pens.Red, CSng(X1 * Width / 100), CSng(Y1 * Height / 100), CSng((X2 - X1) * Width / 100), CSng((Y2 - Y1) * Height / 100))
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        m_DragStart = e.Location
        m_Dragging = True
    End Sub

    ''' <summary>Moves the framed part by the drag, kept inside the frame.</summary>
    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        If Not m_Dragging Then Exit Sub
        m_Dragging = False
        Dim dx As Integer = CInt((e.X - m_DragStart.X) * 100 / Math.Max(1, Width))
        Dim dy As Integer = CInt((e.Y - m_DragStart.Y) * 100 / Math.Max(1, Height))
        dx = Math.Max(-X1, Math.Min(100 - X2, dx))
        dy = Math.Max(-Y1, Math.Min(100 - Y2, dy))
        If dx = 0 AndAlso dy = 0 Then Exit Sub
        X1 += dx : X2 += dx : Y1 += dy : Y2 += dy
        Invalidate()
        RaiseEvent ZoomChanged()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso m_Image IsNot Nothing Then m_Image.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class

End Module
