''' <summary>
''' Takes the window that holds a control to full screen (no border, the whole screen, on top)
''' and back to its earlier border, bounds and state. In full screen the window shows a button
''' in its top right corner; clicking it leaves full screen and sends the window the message
''' tbIDC_MAXIMIZE, on which the window puts its own controls back.
''' </summary>
Public Class FullScreenHandler

    Public Const tbIDC_MAXIMIZE As Integer = 2026

    Private ReadOnly m_hWnd As IntPtr
    Private WithEvents m_btnRestore As Button
    Private m_bIsFullScreen As Boolean
    Private m_Border As FormBorderStyle
    Private m_State As FormWindowState
    Private m_Bounds As Rectangle
    Private m_bTopMost As Boolean

    Public Sub New(ByVal hWnd As IntPtr)
        m_hWnd = hWnd
    End Sub

    Public ReadOnly Property bIsFullScreen() As Boolean
        Get
            Return m_bIsFullScreen
        End Get
    End Property

    Private Function GetForm() As Form
        Dim ctl As Control = Control.FromHandle(m_hWnd)
        If ctl Is Nothing Then Return Nothing
        If TypeOf ctl Is Form Then Return CType(ctl, Form)
        Return ctl.FindForm()
    End Function

    ''' <summary>
    ''' Switches between full screen and the window as it was.
    ''' </summary>
    Public Sub SetFullScreen()
        Dim frm As Form = GetForm()
        If frm Is Nothing Then Exit Sub
        If m_bIsFullScreen Then
            Restore(frm)
        Else
            m_Border = frm.FormBorderStyle
            m_State = frm.WindowState
            m_Bounds = frm.Bounds
            m_bTopMost = frm.TopMost
            frm.WindowState = FormWindowState.Normal
            frm.FormBorderStyle = FormBorderStyle.None
            frm.Bounds = Screen.FromControl(frm).Bounds
            frm.TopMost = True
            m_btnRestore = New Button With {.Text = "[ ]", .Size = New Size(28, 22), .FlatStyle = FlatStyle.Flat, .TabStop = False}
            m_btnRestore.Location = New Point(frm.ClientSize.Width - m_btnRestore.Width - 2, 2)
            m_btnRestore.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            frm.Controls.Add(m_btnRestore)
            m_btnRestore.BringToFront()
            m_bIsFullScreen = True
        End If
    End Sub

    ''' <summary>
    ''' The button on the full-screen window: leaves full screen and tells the window so.
    ''' </summary>
    Private Sub m_btnRestore_Click(ByVal sender As Object, ByVal e As EventArgs) Handles m_btnRestore.Click
        Dim frm As Form = GetForm()
        If frm Is Nothing OrElse Not m_bIsFullScreen Then Exit Sub
        Restore(frm)
        ' The WndProc of the window handed to the handler gets the message, as from the window system.
        Dim m As Message = Message.Create(m_hWnd, tbIDC_MAXIMIZE, IntPtr.Zero, IntPtr.Zero)
        GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Control.FromHandle(m_hWnd), New Object() {m})
    End Sub

    Private Sub Restore(ByVal frm As Form)
        If m_btnRestore IsNot Nothing Then
            frm.Controls.Remove(m_btnRestore)
            m_btnRestore = Nothing
        End If
        frm.TopMost = m_bTopMost
        frm.FormBorderStyle = m_Border
        frm.Bounds = m_Bounds
        frm.WindowState = m_State
        m_bIsFullScreen = False
    End Sub

    ''' <summary>
    ''' Leaves full screen if the window is in it.
    ''' </summary>
    Public Sub Close()
        If Not m_bIsFullScreen Then Exit Sub
        Dim frm As Form = GetForm()
        If frm Is Nothing OrElse frm.IsDisposed Then
            m_bIsFullScreen = False
        Else
            Restore(frm)
        End If
    End Sub

End Class
