Imports Elvivex.LIB

''' <summary>
''' The day bar of the player: the minutes of TimeDate in which ActiveCamera recorded are drawn
''' as bars, read from the server by LoadDataSet. A click marks a time of the day.
''' </summary>
Public Class TimelineControl
    Inherits UserControl

    Private Const MINUTES_A_DAY As Integer = 1440

    Friend WithEvents picTimeline As New PictureBox

    Private m_cActiveCamera As Camera
    Private m_lsi As LocalServerItem
    Private m_dtDate As Date = Date.Today
    Private m_vpm As VideoPerMinute
    Private m_iSelectedMinute As Integer = -1

    Public Sub New(ByVal owner As Control)
        picTimeline.Dock = DockStyle.Fill
        picTimeline.BackColor = Color.FromArgb(211, 212, 214)
        Controls.Add(picTimeline)
        Size = New Size(owner.Width, 32)
    End Sub

    Public Property ActiveCamera() As Camera
        Get
            Return m_cActiveCamera
        End Get
        Set(ByVal value As Camera)
            m_cActiveCamera = value
        End Set
    End Property

    Public Property LSI() As LocalServerItem
        Get
            Return m_lsi
        End Get
        Set(ByVal value As LocalServerItem)
            m_lsi = value
        End Set
    End Property

    Public Property TimeDate() As Date
        Get
            Return m_dtDate
        End Get
        Set(ByVal value As Date)
            m_dtDate = value.Date
        End Set
    End Property

    ''' <summary>Reads from the server which minutes of the day the camera recorded.</summary>
    Public Sub LoadDataSet()
        m_vpm = Nothing
        If m_lsi IsNot Nothing AndAlso m_cActiveCamera IsNot Nothing Then
            m_vpm = CommandChannelCommands.GetDateTimeTracker(m_cActiveCamera.CameraID, m_dtDate.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture), m_lsi)
        End If
        picTimeline.Invalidate()
    End Sub

    Private Function HasVideo(ByVal iMinute As Integer) As Boolean
        If m_vpm Is Nothing OrElse m_vpm.MinuteBits Is Nothing OrElse iMinute \ 8 >= m_vpm.MinuteBits.Length Then Return False
        Return (m_vpm.MinuteBits(iMinute \ 8) And (1 << (iMinute Mod 8))) <> 0
    End Function

    ''' <summary>Marks the clicked minute; called without a click, it only redraws.</summary>
    Public Sub picTimeline_Click(ByVal sender As Object, ByVal e As EventArgs) Handles picTimeline.Click
        Dim me2 As MouseEventArgs = TryCast(e, MouseEventArgs)
        If me2 IsNot Nothing AndAlso picTimeline.Width > 0 Then
            m_iSelectedMinute = Math.Max(0, Math.Min(MINUTES_A_DAY - 1, me2.X * MINUTES_A_DAY \ picTimeline.Width))
        End If
        picTimeline.Invalidate()
    End Sub

    Private Sub picTimeline_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles picTimeline.Paint
        Dim w As Integer = picTimeline.Width
        Dim h As Integer = picTimeline.Height
        If w <= 0 Then Return
        Using b As New SolidBrush(Color.FromArgb(41, 32, 87))
            For m As Integer = 0 To MINUTES_A_DAY - 1
                If HasVideo(m) Then e.Graphics.FillRectangle(b, m * w \ MINUTES_A_DAY, h \ 3, Math.Max(1, w \ MINUTES_A_DAY), h \ 3)
            Next
        End Using
        For hr As Integer = 0 To 24 Step 3
            Dim x As Integer = Math.Min(w - 1, hr * w \ 24)
            e.Graphics.DrawLine(Pens.Gray, x, 0, x, h \ 4)
        Next
        If m_iSelectedMinute >= 0 Then
            Dim x As Integer = m_iSelectedMinute * w \ MINUTES_A_DAY
            e.Graphics.DrawLine(Pens.Red, x, 0, x, h)
        End If
    End Sub
End Class
