' A menu-strip renderer whose two overrides only call the base ToolStripRenderer, so menus paint
' exactly as the base class draws them.
Imports System.Windows.Forms
Imports System.Drawing

Public Class CustomMenuStripRenderer
    Inherits ToolStripRenderer
    Private Shared titlebarColorOrange As Color = Color.FromArgb(255, 131, 0)

    Public Sub New()

    End Sub

    Protected Overrides Sub OnRenderMenuItemBackground(e As ToolStripItemRenderEventArgs)
        MyBase.OnRenderMenuItemBackground(e)
    End Sub

    Protected Overrides Sub OnRenderToolStripBackground(e As ToolStripRenderEventArgs)
        MyBase.OnRenderToolStripBackground(e)

    End Sub

End Class
