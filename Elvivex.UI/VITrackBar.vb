Imports System.Drawing.Drawing2D

Namespace VIComponent

    Public Delegate Sub ValueChangedHandler(ByVal sender As Object, ByVal value As Decimal)

    ''' <summary>
    ''' The seek bar of the streaming player: a track line with a round tracker that the user
    ''' drags, tick marks, and the segments already received drawn on the line. Dragging sets
    ''' Value and raises Scroll; every change of Value raises ValueChanged.
    ''' </summary>
    Public Class VITrackBar
        Inherits MSTrackBar

        Public Event ValueChanged As ValueChangedHandler

        Private m_bDragging As Boolean
        Private ReadOnly m_Segments As New List(Of KeyValuePair(Of Long, Long))

        Public Property BorderColor As Color = SystemColors.ActiveBorder
        Public Property TickColor As Color = Color.Gray
        Public Property TrackerColor As Color = Color.DimGray
        Public Property TrackLineColor As Color = Color.Gray
        Public Property TrackerSize As Size = New Size(14, 14)
        Public Property TrackLineHeight As Integer = 6
        Public Property TickHeight As Integer = 4
        Public Property IndentHeight As Integer = 6
        Public Property IndentWidth As Integer = 0
        Public Property TickStyle As TickStyle = TickStyle.None
        Public Property TextTickStyle As TickStyle = TickStyle.None

        ''' <summary>Marks the frames from nStart to nStop as received.</summary>
        Public Sub AddNewSegment(ByVal nStart As Long, ByVal nStop As Long)
            m_Segments.Add(New KeyValuePair(Of Long, Long)(Math.Min(nStart, nStop), Math.Max(nStart, nStop)))
            Invalidate()
        End Sub

        Protected Overrides Sub OnValueChanged()
            RaiseEvent ValueChanged(Me, CDec(Value))
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button <> MouseButtons.Left Then Return
            m_bDragging = True
            Value = XToValue(e.X)
            RaiseScroll()
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If Not m_bDragging Then Return
            Value = XToValue(e.X)
            RaiseScroll()
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            m_bDragging = False
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            g.Clear(BackColor)
            Dim w As Integer = ClientSize.Width
            Dim y As Integer = (ClientSize.Height - TrackLineHeight) \ 2
            Using b As New SolidBrush(TrackLineColor)
                g.FillRectangle(b, IndentWidth, y, Math.Max(1, w - 2 * IndentWidth), TrackLineHeight)
            End Using
            Using b As New SolidBrush(ForeColor)
                For Each seg As KeyValuePair(Of Long, Long) In m_Segments
                    Dim x1 As Integer = ValueToX(Math.Max(seg.Key, Minimum))
                    g.FillRectangle(b, x1, y, Math.Max(1, ValueToX(Math.Min(seg.Value, Maximum)) - x1), TrackLineHeight)
                Next
            End Using
            If TickStyle <> TickStyle.None Then
                Using p As New Pen(TickColor)
                    For i As Integer = 0 To 10
                        Dim x As Integer = IndentWidth + (w - 2 * IndentWidth - 1) * i \ 10
                        g.DrawLine(p, x, ClientSize.Height - TickHeight, x, ClientSize.Height - 1)
                    Next
                End Using
            End If
            Dim tx As Integer = Math.Max(0, Math.Min(w - TrackerSize.Width, ValueToX(Value) - TrackerSize.Width \ 2))
            Dim ty As Integer = (ClientSize.Height - TrackerSize.Height) \ 2
            g.SmoothingMode = SmoothingMode.AntiAlias
            Using b As New SolidBrush(If(Enabled, TrackerColor, SystemColors.GrayText))
                g.FillEllipse(b, tx, ty, TrackerSize.Width - 1, TrackerSize.Height - 1)
            End Using
            Using p As New Pen(BorderColor)
                g.DrawEllipse(p, tx, ty, TrackerSize.Width - 1, TrackerSize.Height - 1)
            End Using
        End Sub
    End Class

End Namespace
