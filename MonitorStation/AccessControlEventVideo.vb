' Form that plays back recorded video around an access-control event. The constructor turns the
' event time into a time window and builds a media file descriptor from the path and the server
' item's address and port. The Load handler then builds the streaming player from that state,
' limits clipping by permission, sizes the form to the player, sets the range and starts playback.
Imports System.Windows.Forms.Form
Imports Elvivex

Public Class AccessControlEventVideo
    Dim m_lsi As UI.LocalServerItem = Nothing
    Dim m_iCameraID As Integer = 0
    Dim m_FileName As [LIB].VITypes.MediaFileFolder
    Dim m_iPlayerStreamingControl As Elvivex.UI.VIMediaPlayerStreamingControl_OldSkin

    Dim m_StartFrameIndex As Integer
    Dim m_EndFrameIndex As Integer
    Dim m_PreEventSecond As Integer
    Dim M_PostEventSecond As Integer
    Dim m_EventStartTime As DateTime
    Dim m_EventEndTime As DateTime

    Public Sub New(ByVal FileName As String, ByVal CameraID As Integer, ByVal EventIndex As Integer, ByVal EventTime As DateTime, ByVal PreEventSecond As Integer, ByVal PostEventSecond As Integer, ByRef lsi As Elvivex.UI.LocalServerItem)
        InitializeComponent()
        ' For example, an event at 10:00:00 with 5 pre-event and 10 post-event seconds gives a
        ' window of 09:59:55 to 10:00:10.
        m_EventStartTime = EventTime.AddSeconds(-PreEventSecond)
        m_EventEndTime = EventTime.AddSeconds(PostEventSecond)
        m_FileName = Nothing
        ' A Nothing file name leaves m_FileName as Nothing, and Load then shows no player.
        If Not FileName Is Nothing Then
            m_FileName = New [LIB].VITypes.MediaFileFolder
            m_FileName.FullPath = FileName
            m_FileName.IPAddress = lsi.IPAddress
            m_FileName.Port = lsi.Port
        End If

        m_lsi = lsi

        m_StartFrameIndex = EventIndex
        m_PreEventSecond = PreEventSecond
        M_PostEventSecond = PostEventSecond
        m_iCameraID = CameraID
    End Sub
    Private Sub Video_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.OEMManagement.viewer()

        If Not (m_FileName Is Nothing) Then
            ' The player is created at most once per form instance.
            If m_iPlayerStreamingControl Is Nothing Then
                m_iPlayerStreamingControl = New Elvivex.UI.VIMediaPlayerStreamingControl_OldSkin(m_lsi, m_FileName, m_iCameraID, False, False)
                ' Clipping is disabled only when user data is loaded, security is enabled and the
                ' user lacks clip permission for this camera.
                If (Not m_lsi.Server.AllUserData Is Nothing) And m_lsi.Server.SecurityEnabled Then
                    If Not m_lsi.Server.AllUserData.ClientSide_HasClipPermission(m_lsi.UserName, m_lsi.Password, m_iCameraID) Then
                        m_iPlayerStreamingControl.DisableClipping()
                    End If
                End If
                m_iPlayerStreamingControl.SetClipOptions(m_mOptions.EnableWatermark, m_mOptions.UseMJPEG, m_mOptions.ShowSnapshotCameraName, m_mOptions.ShowSnapshotDate)
            End If

            Me.PlayPanel.Controls.Add(m_iPlayerStreamingControl)
            m_iPlayerStreamingControl.Location = New Point(0, 0)
            m_iPlayerStreamingControl.SetParentWindow(Me.Location.X, Me.Location.Y, Me.Width, Me.Height)
            ' The player is sized to the panel first, so the form can then read back the resulting
            ' dimensions.
            m_iPlayerStreamingControl.SetiPlayerControlSize(Me.PlayPanel.Width, Me.PlayPanel.Height, 1)
            Me.Height = m_iPlayerStreamingControl.GetHeight()
            Me.Width = m_iPlayerStreamingControl.GetWidth()

            ' Playback is limited to the event window computed in the constructor.
            m_iPlayerStreamingControl.SetPlaybackRange(m_EventStartTime, m_EventEndTime, m_StartFrameIndex, m_EndFrameIndex)
            m_iPlayerStreamingControl.HideTitleSection(0, 0)
            m_iPlayerStreamingControl.StartPlay(False)
            m_iPlayerStreamingControl.Show()
            Me.Text = m_lsi.Server.ServerName & ".  " & m_lsi.Server.Cameras.GetCameraID(m_iCameraID).CameraName
        End If

    End Sub
End Class
