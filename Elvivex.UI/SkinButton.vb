Imports System.ComponentModel

''' <summary>
''' A flat button drawn from a skin strip: its background image holds nSplit frames side by side
''' (normal, hover, pressed, disabled, focused), and the button shows the frame of its state.
''' Resource names the strip in the resources; a strip found there replaces the background image.
''' </summary>
Public Class SkinButton
    Inherits Button

    Private Enum SkinFrame
        Normal
        Hover
        Pressed
        Disabled
        Focused
    End Enum

    Private m_nSplit As Integer = 1
    Private m_strResource As String = String.Empty
    Private m_bHover As Boolean
    Private m_bPressed As Boolean

    Public Sub New()
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint, True)
    End Sub

    Public Sub New(ByVal container As IContainer)
        Me.New()
        container.Add(Me)
    End Sub

    ''' <summary>Number of frames in the skin strip.</summary>
    <DefaultValue(1)> _
    Public Property nSplit() As Integer
        Get
            Return m_nSplit
        End Get
        Set(ByVal value As Integer)
            m_nSplit = Math.Max(1, value)
            Invalidate()
        End Set
    End Property

    ''' <summary>Name of the skin strip in the resources.</summary>
    Public Property Resource() As String
        Get
            Return m_strResource
        End Get
        Set(ByVal value As String)
            m_strResource = value
            Dim img As Image = Nothing
            If Not String.IsNullOrEmpty(value) Then
                img = TryCast(My.Resources.ResourceManager.GetObject(value), Image)
            End If
            If img IsNot Nothing Then BackgroundImage = img
            Invalidate()
        End Set
    End Property

    Private Function CurrentFrame() As Integer
        Dim f As SkinFrame = SkinFrame.Normal
        If Not Enabled Then
            f = SkinFrame.Disabled
        ElseIf m_bPressed Then
            f = SkinFrame.Pressed
        ElseIf m_bHover Then
            f = SkinFrame.Hover
        ElseIf Focused Then
            f = SkinFrame.Focused
        End If
        Return Math.Min(CInt(f), m_nSplit - 1)
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim img As Image = BackgroundImage
        If img Is Nothing OrElse m_nSplit <= 1 Then
            MyBase.OnPaint(e)
            Return
        End If
        Dim w As Integer = img.Width \ m_nSplit
        e.Graphics.Clear(BackColor)
        e.Graphics.DrawImage(img, ClientRectangle, New Rectangle(w * CurrentFrame(), 0, w, img.Height), GraphicsUnit.Pixel)
        If Not String.IsNullOrEmpty(Text) Then
            TextRenderer.DrawText(e.Graphics, Text, Font, ClientRectangle, ForeColor)
        End If
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        m_bHover = True
        Invalidate()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        m_bHover = False
        m_bPressed = False
        Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then m_bPressed = True
        Invalidate()
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        m_bPressed = False
        Invalidate()
        MyBase.OnMouseUp(e)
    End Sub
End Class
