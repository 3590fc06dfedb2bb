Imports Elvivex.LIB

''' <summary>
''' The weekly recording schedule of one camera: one check box an hour of each day. The server
''' keeps it as a configuration value (CameraSchedule + camera ID) of 168 characters, "1" for an
''' hour the camera records; a camera whose value has no "1" is not scheduled.
''' </summary>
Public Class CameraSchedule
    Inherits Form

    Private m_lsi As LocalServerItem
    Private m_iCameraID As Integer
    Private grdHours As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToResizeRows = False, .RowHeadersWidth = 90}

    Private Shared Function ValueName(ByVal iCameraID As Integer) As String
        Return "CameraSchedule" & iCameraID
    End Function

    Public Shared Function IsScheduleCamera(ByRef lsi As LocalServerItem, ByVal iCameraID As Integer) As Boolean
        Return CommandChannelCommands.GetRemoteConfigureValue(ValueName(iCameraID), lsi).Contains("1")
    End Function

    Public Sub New(ByRef lsi As LocalServerItem, ByVal iCameraID As Integer)
        m_lsi = lsi
        m_iCameraID = iCameraID
        Text = "Recording Schedule"
        ClientSize = New Size(900, 260)
        For iHour As Integer = 0 To 23
            grdHours.Columns.Add(New DataGridViewCheckBoxColumn With {.HeaderText = iHour.ToString, .Width = 32})
        Next
        Dim strValue As String = CommandChannelCommands.GetRemoteConfigureValue(ValueName(iCameraID), lsi).PadRight(168, "0"c)
        For iDay As Integer = 0 To 6
            grdHours.Rows.Add()
            grdHours.Rows(iDay).HeaderCell.Value = WeekdayName(iDay + 1)
            For iHour As Integer = 0 To 23
                grdHours.Rows(iDay).Cells(iHour).Value = strValue(iDay * 24 + iHour) = "1"c
            Next
        Next
        Dim pnlButtons As New Panel With {.Dock = DockStyle.Bottom, .Height = 36}
        Dim btnOK As New Button With {.Text = "OK", .Location = New Point(730, 6)}
        Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(815, 6)}
        AddHandler btnOK.Click, AddressOf btnOK_Click
        pnlButtons.Controls.AddRange(New Control() {btnOK, btnCancel})
        Controls.Add(grdHours)
        Controls.Add(pnlButtons)
        CancelButton = btnCancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim sb As New System.Text.StringBuilder
        For iDay As Integer = 0 To 6
            For iHour As Integer = 0 To 23
                sb.Append(If(CBool(grdHours.Rows(iDay).Cells(iHour).Value), "1", "0"))
            Next
        Next
        CommandChannelCommands.SetRemoteConfigureValue(ValueName(m_iCameraID), sb.ToString, m_lsi)
        DialogResult = DialogResult.OK
    End Sub
End Class
