Imports Elvivex.LIB

Namespace Global.Elvivex.UI
    ''' <summary>
    ''' A window that plays the recordings of chosen cameras of one server side by side, in step:
    ''' the cameras of the connected servers are listed on the left, Add puts the selected one in
    ''' the player, and the day picked is played from its start.
    ''' </summary>
    Public Class SynchPlayerOverview
        Inherits System.Windows.Forms.Form

        Public Enum PlayerPlayMode
            PLAYERPLAYMODE_NORMAL
            PLAYERPLAYMODE_REVERSE
            PLAYERPLAYMODE_STOP
            PLAYERPLAYMODE_REC_HIST
        End Enum

        Private m_aryLsi As ArrayList
        Private m_player As Global.MonitorStation.IntegratedSynchPlayer
        Private lstCameras As New ListBox With {.Dock = DockStyle.Fill}
        Private dtpDay As New DateTimePicker With {.Dock = DockStyle.Bottom, .Format = DateTimePickerFormat.Short}
        Private WithEvents chkCaching As New CheckBox With {.Dock = DockStyle.Bottom, .Text = "Caching"}
        Private WithEvents btnAdd As New Button With {.Dock = DockStyle.Bottom, .Text = "Add"}
        Private WithEvents btnPlayDay As New Button With {.Dock = DockStyle.Bottom, .Text = "Play day"}

        Public Sub New(ByVal aryLsi As ArrayList)
            m_aryLsi = aryLsi
            Text = "Synchronized player"
            Size = New Size(1000, 700)
            Dim pnlLeft As New Panel With {.Dock = DockStyle.Left, .Width = 200}
            pnlLeft.Controls.AddRange(New Control() {lstCameras, btnAdd, dtpDay, btnPlayDay, chkCaching})
            m_player = New Global.MonitorStation.IntegratedSynchPlayer(m_aryLsi)
            m_player.FormBorderStyle = FormBorderStyle.None
            m_player.Dock = DockStyle.Fill
            Controls.Add(m_player)
            Controls.Add(pnlLeft)
            m_player.Show()
            For Each lsi As LocalServerItem In m_aryLsi
                If lsi.Server Is Nothing OrElse lsi.Server.Cameras Is Nothing Then Continue For
                For Each cam As Camera In lsi.Server.Cameras
                    lstCameras.Items.Add(New CameraEntry With {.Layout = New CamLayout With {.c = cam, .lsi = lsi}})
                Next
            Next
        End Sub

        ''' <summary>Shows whether the players of this window cache the video they fetch.</summary>
        Public Sub UseSynchCachingMode(ByVal bUse As Boolean)
            chkCaching.Checked = bUse
        End Sub

        ''' <summary>The players read the station's option, so the box changes that option.</summary>
        Private Sub chkCaching_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkCaching.CheckedChanged
            Global.MonitorStation.MonitorStation.m_mOptions.UseSynchCachingMode = chkCaching.Checked
        End Sub

        Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
            If lstCameras.SelectedItem Is Nothing Then Return
            m_player.AddCamera(CType(lstCameras.SelectedItem, CameraEntry).Layout)
        End Sub

        Private Sub btnPlayDay_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPlayDay.Click
            m_player.SetInitialTime(dtpDay.Value.Date.ToString("M/d/yyyy H:mm:ss", Globalization.CultureInfo.InvariantCulture))
        End Sub

        Private Sub SynchPlayerOverview_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
            m_player.StopStream()
        End Sub

        Private Class CameraEntry
            Public Layout As CamLayout
            Public Overrides Function ToString() As String
                Return Layout.lsi.Name & " - " & Layout.c.CameraName
            End Function
        End Class
    End Class
End Namespace
