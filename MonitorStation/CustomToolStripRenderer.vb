' A professional tool-strip renderer that replaces grip and border painting with a thin frame: a
' white top edge plus grey bottom and right edges spanning the whole strip. Both overrides skip
' the base call, so the default grip dots and border are never drawn.
Imports System.Windows.Forms
Imports System.Drawing

Public Class CustomToolStripRenderer
    Inherits ToolStripProfessionalRenderer
    Private Shared titlebarColorWhite As Color = Color.FromArgb(255, 255, 255)
    Private Shared titlebarColorDark As Color = Color.FromArgb(183, 187, 190)
    Private Shared borderColor As Color = Color.FromArgb(0, 0, 128)

    Public Sub New()

    End Sub

    ''' <summary>
    ''' The -1 offsets keep the bottom and right lines inside the rectangle, because a rectangle of
    ''' height H covers rows Y to Y+H-1. For example, a 25-pixel-high strip gets its bottom line on
    ''' row 24.
    ''' </summary>
    Private Sub DrawTitleBar(g As Graphics, rect As Rectangle)
        Using whitePen As New Pen(titlebarColorWhite), darkPen As New Pen(titlebarColorDark)
            g.DrawLine(whitePen, rect.X, rect.Y, rect.X + rect.Width, rect.Y)
            g.DrawLine(darkPen, rect.X, rect.Y + rect.Height - 1, rect.X + rect.Width, rect.Y + rect.Height - 1)
            g.DrawLine(darkPen, rect.X + rect.Width - 1, rect.Y, rect.X + rect.Width - 1, rect.Y + rect.Height - 1)
        End Using
    End Sub

    ''' <summary>
    ''' The frame is drawn over the full strip bounds, not the grip's own area, so the grip paints
    ''' the same frame the border does.
    ''' </summary>
    Protected Overrides Sub OnRenderGrip(ByVal e As System.Windows.Forms.ToolStripGripRenderEventArgs)
        DrawTitleBar(e.Graphics, New Rectangle(0, 0, e.ToolStrip.Width, e.ToolStrip.Height))
    End Sub

    Protected Overrides Sub OnRenderToolStripBorder(e As ToolStripRenderEventArgs)
        DrawTitleBar(e.Graphics, New Rectangle(0, 0, e.ToolStrip.Width, e.ToolStrip.Height))
    End Sub

End Class
