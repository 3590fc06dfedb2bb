''' <summary>
''' One display window of a layout: where the picture of cell number index goes in a host of a
''' given size, and the control the picture is drawn into. The borders around the picture are
''' kept; TopMargin holds the camera's header.
''' </summary>
Public Class DispWindow

    Public Const MAXIUMWINDOWCOUNT As Integer = 36

    Private m_Top As Integer
    Private m_Left As Integer
    Private m_Right As Integer
    Private m_Bottom As Integer
    Private m_Control As Control
    Private m_Handle As IntPtr = IntPtr.Zero
    Private m_UseDirectX As Boolean

    Public DisplayLeft As Integer
    Public DisplayTop As Integer
    Public DisplayWidth As Integer
    Public DisplayHeight As Integer
    ''' <summary>The whole cell, header included.</summary>
    Public DisplayLeftEx As Integer
    Public DisplayTopEx As Integer
    Public DisplayWidthEx As Integer

    ''' <summary>A window with a standard 24-pixel header and 1-pixel borders.</summary>
    Public Sub New()
        Me.New(24, 1, 1, 1)
    End Sub

    Public Sub New(ByVal topMargin As Integer, ByVal leftMargin As Integer, ByVal rightMargin As Integer, ByVal bottomMargin As Integer)
        m_Top = topMargin
        m_Left = leftMargin
        m_Right = rightMargin
        m_Bottom = bottomMargin
    End Sub

    Public ReadOnly Property TopMargin() As Integer
        Get
            Return m_Top
        End Get
    End Property

    Public ReadOnly Property Control() As Control
        Get
            Return m_Control
        End Get
    End Property

    ''' <summary>
    ''' The window handle pictures are drawn into, or zero without a control. It is kept from the
    ''' control's own thread, so the streaming threads can read it.
    ''' </summary>
    Public ReadOnly Property Handle() As IntPtr
        Get
            Return m_Handle
        End Get
    End Property

    Public Sub SetControl(ByVal ctl As Control, ByVal bUseDirectX As Boolean)
        m_Control = ctl
        m_UseDirectX = bUseDirectX
        m_Handle = ctl.Handle
        AddHandler ctl.HandleCreated, AddressOf ControlHandleChanged
        AddHandler ctl.HandleDestroyed, AddressOf ControlHandleChanged
    End Sub

    Private Sub ControlHandleChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim ctl As Control = CType(sender, Control)
        m_Handle = If(ctl.IsHandleCreated AndAlso Not ctl.Disposing, ctl.Handle, IntPtr.Zero)
    End Sub

    ''' <summary>Falls back from DirectX to the plain renderer for this window.</summary>
    Public Sub SetDevice()
        m_UseDirectX = False
    End Sub

    Public Sub Close()
        If m_Control IsNot Nothing Then
            RemoveHandler m_Control.HandleCreated, AddressOf ControlHandleChanged
            RemoveHandler m_Control.HandleDestroyed, AddressOf ControlHandleChanged
        End If
        m_Control = Nothing
        m_Handle = IntPtr.Zero
    End Sub

    ''' <summary>The layout that shows count cameras.</summary>
    Public Shared Function DefaultLayout(ByVal count As Integer) As VITypes.LAYOUT_GRID
        If count <= 1 Then Return VITypes.LAYOUT_GRID.GRID_1X1
        If count <= 4 Then Return VITypes.LAYOUT_GRID.Quad
        If count <= 9 Then Return VITypes.LAYOUT_GRID.Nine
        If count <= 16 Then Return VITypes.LAYOUT_GRID.GRID_16
        If count <= 25 Then Return VITypes.LAYOUT_GRID.GRID_25
        Return VITypes.LAYOUT_GRID.GRID_36
    End Function

    ''' <summary>
    ''' Places cell index (from 1) of the layout in a host of hostWidth x hostHeight. The picture
    ''' gets the cell less the borders, and with bAspect the largest centred part of width:height
    ''' ratio.
    ''' </summary>
    Public Sub DrawNew(ByVal layout As Integer, ByVal index As Integer, ByVal hostHeight As Integer, ByVal hostWidth As Integer, ByVal bAspect As Boolean, ByVal ratio As Double)
        Dim cell As RectangleF = LayoutCell(layout, index)
        Dim x As Integer = CInt(cell.X * hostWidth), y As Integer = CInt(cell.Y * hostHeight)
        Dim w As Integer = CInt((cell.X + cell.Width) * hostWidth) - x
        Dim h As Integer = CInt((cell.Y + cell.Height) * hostHeight) - y
        DisplayLeftEx = x + m_Left
        DisplayTopEx = y
        DisplayWidthEx = Math.Max(0, w - m_Left - m_Right)
        DisplayLeft = DisplayLeftEx
        DisplayTop = y + m_Top
        DisplayWidth = DisplayWidthEx
        DisplayHeight = Math.Max(0, h - m_Top - m_Bottom)
        If bAspect AndAlso ratio > 0 AndAlso DisplayWidth > 0 AndAlso DisplayHeight > 0 Then
            If DisplayWidth > DisplayHeight * ratio Then
                Dim nw As Integer = CInt(DisplayHeight * ratio)
                DisplayLeft += (DisplayWidth - nw) \ 2
                DisplayWidth = nw
            Else
                Dim nh As Integer = CInt(DisplayWidth / ratio)
                DisplayTop += (DisplayHeight - nh) \ 2
                DisplayHeight = nh
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cell index (from 1) of a layout, in 0..1 of the host. A layout is a grid of columns x rows;
    ''' hot-spot layouts first place their big cells (spanning several grid cells), then fill the
    ''' free grid cells row by row. An index past the last cell gets the last one.
    ''' </summary>
    Public Shared Function LayoutCell(ByVal layout As Integer, ByVal index As Integer) As RectangleF
        Dim cols, rows As Integer
        Dim bigs As New List(Of Rectangle)
        Select Case layout
            Case VITypes.LAYOUT_GRID.Quad : cols = 2 : rows = 2
            Case VITypes.LAYOUT_GRID.GRID_FIVEPLUSONE, VITypes.LAYOUT_GRID.GRID_ONEPLUSFIVE : cols = 3 : rows = 3 : bigs.Add(New Rectangle(0, 0, 2, 2))
            Case VITypes.LAYOUT_GRID.EightPresentation, VITypes.LAYOUT_GRID.OnePlusSevenHotSpot : cols = 4 : rows = 4 : bigs.Add(New Rectangle(0, 0, 3, 3))
            Case VITypes.LAYOUT_GRID.Nine, VITypes.LAYOUT_GRID.NinePresentation : cols = 3 : rows = 3
            Case VITypes.LAYOUT_GRID.TenPresentation : cols = 4 : rows = 4 : bigs.Add(New Rectangle(0, 0, 2, 2)) : bigs.Add(New Rectangle(2, 0, 2, 2))
            Case VITypes.LAYOUT_GRID.GRID_13A, VITypes.LAYOUT_GRID.GRID_13B : cols = 4 : rows = 4 : bigs.Add(New Rectangle(1, 1, 2, 2))
            Case VITypes.LAYOUT_GRID.GRID_16 : cols = 4 : rows = 4
            Case VITypes.LAYOUT_GRID.GRID_WIDE_18 : cols = 6 : rows = 3
            Case VITypes.LAYOUT_GRID.GRID_19 : cols = 5 : rows = 5 : bigs.Add(New Rectangle(0, 0, 2, 2)) : bigs.Add(New Rectangle(2, 0, 2, 2))
            Case VITypes.LAYOUT_GRID.GRID_WIDE_24 : cols = 6 : rows = 4
            Case VITypes.LAYOUT_GRID.GRID_25, VITypes.LAYOUT_GRID.SixteenPlusNineHotSpot : cols = 5 : rows = 5
            Case VITypes.LAYOUT_GRID.GRID_36 : cols = 6 : rows = 6
            Case Else : cols = 1 : rows = 1
        End Select
        Dim cells As New List(Of Rectangle)(bigs)
        For r As Integer = 0 To rows - 1
            For c As Integer = 0 To cols - 1
                Dim p As New Point(c, r)
                If Not bigs.Exists(Function(b) b.Contains(p)) Then cells.Add(New Rectangle(c, r, 1, 1))
            Next
        Next
        Dim k As Integer = Math.Max(0, Math.Min(cells.Count - 1, index - 1))
        Dim cr As Rectangle = cells(k)
        Return New RectangleF(CSng(cr.X / cols), CSng(cr.Y / rows), CSng(cr.Width / cols), CSng(cr.Height / rows))
    End Function

End Class
