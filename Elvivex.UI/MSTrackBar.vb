''' <summary>
''' A flat slider over a background image: Value moves the thumb between Minimum and Maximum,
''' and StartPos to StopPos marks the clip range. The owner moves it with the mouse events; the
''' wheel and the arrow keys move it by SmallChange and raise Scroll.
''' </summary>
Public Class MSTrackBar
    Inherits UserControl

    Public Shadows Event Scroll As EventHandler

    Private m_lMinimum As Long = 0
    Private m_lMaximum As Long = 100
    Private m_lValue As Long = 0
    Private m_lStartPos As Long = 0
    Private m_lStopPos As Long = 100
    Private m_lSmallChange As Long = 1
    Private m_lLargeChange As Long = 5

    Public Sub New()
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
    End Sub

    Public Property Minimum() As Long
        Get
            Return m_lMinimum
        End Get
        Set(ByVal value As Long)
            m_lMinimum = value
            If m_lMaximum < value Then m_lMaximum = value
            Me.Value = m_lValue
            Invalidate()
        End Set
    End Property

    Public Property Maximum() As Long
        Get
            Return m_lMaximum
        End Get
        Set(ByVal value As Long)
            m_lMaximum = value
            If m_lMinimum > value Then m_lMinimum = value
            Me.Value = m_lValue
            Invalidate()
        End Set
    End Property

    ''' <summary>The thumb position, kept within Minimum and Maximum.</summary>
    Public Property Value() As Long
        Get
            Return m_lValue
        End Get
        Set(ByVal value As Long)
            value = Math.Max(m_lMinimum, Math.Min(m_lMaximum, value))
            If value = m_lValue Then Return
            m_lValue = value
            Invalidate()
            OnValueChanged()
        End Set
    End Property

    Public Property StartPos() As Long
        Get
            Return m_lStartPos
        End Get
        Set(ByVal value As Long)
            m_lStartPos = value
            Invalidate()
        End Set
    End Property

    Public Property StopPos() As Long
        Get
            Return m_lStopPos
        End Get
        Set(ByVal value As Long)
            m_lStopPos = value
            Invalidate()
        End Set
    End Property

    Public Property SmallChange() As Long
        Get
            Return m_lSmallChange
        End Get
        Set(ByVal value As Long)
            m_lSmallChange = value
        End Set
    End Property

    Public Property LargeChange() As Long
        Get
            Return m_lLargeChange
        End Get
        Set(ByVal value As Long)
            m_lLargeChange = value
        End Set
    End Property

    Protected Overridable Sub OnValueChanged()
    End Sub

    Protected Sub RaiseScroll()
        RaiseEvent Scroll(Me, EventArgs.Empty)
    End Sub

    ''' <summary>The x of a value on the bar.</summary>
    Protected Function ValueToX(ByVal v As Long) As Integer
        If m_lMaximum <= m_lMinimum Then Return 0
        Return CInt((v - m_lMinimum) * (ClientSize.Width - 1) / (m_lMaximum - m_lMinimum))
    End Function

    ''' <summary>The value at an x on the bar.</summary>
    Protected Function XToValue(ByVal x As Integer) As Long
        If ClientSize.Width <= 1 Then Return m_lMinimum
        Return m_lMinimum + CLng((m_lMaximum - m_lMinimum) * Math.Max(0, Math.Min(x, ClientSize.Width - 1)) / (ClientSize.Width - 1))
    End Function

    Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        Me.Value += Math.Sign(e.Delta) * m_lSmallChange
        RaiseScroll()
    End Sub

    Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
        Select Case keyData
            Case Keys.Left, Keys.Right, Keys.PageUp, Keys.PageDown
                Return True
        End Select
        Return MyBase.IsInputKey(keyData)
    End Function

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        Select Case e.KeyCode
            Case Keys.Left : Me.Value -= m_lSmallChange
            Case Keys.Right : Me.Value += m_lSmallChange
            Case Keys.PageDown : Me.Value -= m_lLargeChange
            Case Keys.PageUp : Me.Value += m_lLargeChange
            Case Else : Return
        End Select
        RaiseScroll()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim h As Integer = ClientSize.Height
        If m_lStopPos > m_lStartPos Then
            Dim x1 As Integer = ValueToX(Math.Max(m_lStartPos, m_lMinimum))
            Dim x2 As Integer = ValueToX(Math.Min(m_lStopPos, m_lMaximum))
            Using b As New SolidBrush(Color.FromArgb(80, ForeColor))
                e.Graphics.FillRectangle(b, x1, h \ 3, Math.Max(1, x2 - x1), Math.Max(1, h \ 3))
            End Using
        End If
        Dim tw As Integer = Math.Max(4, Math.Min(h, 10))
        Dim x As Integer = Math.Max(0, Math.Min(ClientSize.Width - tw, ValueToX(m_lValue) - tw \ 2))
        Using b As New SolidBrush(If(Enabled, ForeColor, SystemColors.GrayText))
            e.Graphics.FillRectangle(b, x, 0, tw, h)
        End Using
    End Sub
End Class
