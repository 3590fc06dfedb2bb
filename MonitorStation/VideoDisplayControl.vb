Imports Elvivex.LIB

Namespace Global.Elvivex.UI
    ''' <summary>
    ''' The time line under a synchronized player: the day shown, the cameras played, a slider of
    ''' the day's minutes and the play buttons. Each user action is raised as GenericDisplayEvent
    ''' with a command name ("TimeChange" with the minute in iData1, "Play", "Reverse", "Stop",
    ''' "Faster", "Slower").
    ''' </summary>
    Public Class VideoDisplayControl
        Inherits System.Windows.Forms.UserControl

        Public Event GenericDisplayEvent(ByVal strCommand As String, ByVal iData1 As Integer, ByVal iData2 As Integer, ByVal strData1 As String, ByVal strData2 As String)

        Private Const MINUTES_PER_DAY As Integer = 1440
        Private m_dtVideo As DateTime = DateTime.Today
        Private m_bSetting As Boolean = False
        Private WithEvents trkTime As New TrackBar With {.Dock = DockStyle.Fill, .Minimum = 0, .Maximum = MINUTES_PER_DAY - 1, .TickFrequency = 60, .LargeChange = 60}
        Private lblTime As New Label With {.Dock = DockStyle.Right, .Width = 150, .TextAlign = ContentAlignment.MiddleCenter}
        Private lstCameras As New ListBox With {.Dock = DockStyle.Left, .Width = 180}
        Private pnlButtons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 32}

        Public Sub New()
            For Each strCommand As String In New String() {"Reverse", "Play", "Stop", "Slower", "Faster"}
                Dim btn As New Button With {.Text = strCommand, .Tag = strCommand, .AutoSize = True}
                AddHandler btn.Click, AddressOf CommandButton_Click
                pnlButtons.Controls.Add(btn)
            Next
            Controls.Add(trkTime)
            Controls.Add(lblTime)
            Controls.Add(lstCameras)
            Controls.Add(pnlButtons)
            ShowTime()
        End Sub

        ''' <summary>The minute of the day the slider stands at; setting it raises no event.</summary>
        Public Property CurrentPositionMinutes() As Integer
            Get
                Return trkTime.Value
            End Get
            Set(ByVal value As Integer)
                m_bSetting = True
                trkTime.Value = Math.Max(0, Math.Min(MINUTES_PER_DAY - 1, value))
                m_bSetting = False
                ShowTime()
            End Set
        End Property

        Public Property VideoDate() As DateTime
            Get
                Return m_dtVideo
            End Get
            Set(ByVal value As DateTime)
                m_dtVideo = value
                CurrentPositionMinutes = CInt(value.TimeOfDay.TotalMinutes)
            End Set
        End Property

        Public Sub AddCamera(ByVal cl As CamLayout)
            lstCameras.Items.Add(cl.c)
        End Sub

        Public Sub RemoveCamera(ByVal iCameraID As Integer)
            For Each cam As Camera In lstCameras.Items
                If cam.CameraID = iCameraID Then
                    lstCameras.Items.Remove(cam)
                    Return
                End If
            Next
        End Sub

        Public Sub SetSpeed(ByVal sSpeed As Single)
            lblTime.Tag = sSpeed
            ShowTime()
        End Sub

        Private Sub ShowTime()
            Dim strSpeed As String = If(lblTime.Tag Is Nothing, "1", CStr(lblTime.Tag))
            lblTime.Text = m_dtVideo.Date.AddMinutes(trkTime.Value).ToString("g") & "  x" & strSpeed
        End Sub

        Private Sub trkTime_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles trkTime.ValueChanged
            ShowTime()
            If Not m_bSetting Then RaiseEvent GenericDisplayEvent("TimeChange", trkTime.Value, 0, String.Empty, String.Empty)
        End Sub

        Private Sub CommandButton_Click(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent GenericDisplayEvent(CStr(CType(sender, Button).Tag), trkTime.Value, 0, String.Empty, String.Empty)
        End Sub
    End Class
End Namespace
