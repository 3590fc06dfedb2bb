' Shows a dialog for picking one of three recording modes for a camera and sending the choice to
' the server. The caller must set Cam and LSI before the form loads. Load shows the camera's
' current mode in the radio buttons. OK writes the selected mode onto the camera, saves the camera
' through the server connection and updates the cached status. Cancel only closes the form.
Imports System.Windows.Forms
Imports Elvivex.LIB
Imports Elvivex.LIB.VITypes
Imports Elvivex.UI
Imports System.Data.SqlClient
Imports System.DirectoryServices

Public Class ChangeRecordType
    Inherits System.Windows.Forms.Form

    Private m_lsi As LocalServerItem
    Private m_Camera As Camera

    Public Property Cam() As Camera
        Get
            Return m_Camera
        End Get
        Set(ByVal value As Camera)
            m_Camera = value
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

    Private Sub ChangeRecordType_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not m_Camera Is Nothing Then
            txtCameraName.Text = m_Camera.CameraName
            ' Any mode other than Always or Motion is shown as Off.
            If m_Camera.RecordingType = RecordingType.Always Then
                rdoAlways.Checked = True
            ElseIf m_Camera.RecordingType = RecordingType.Motion Then
                rdoMotion.Checked = True
            Else
                rdoOff.Checked = True
            End If

        End If
    End Sub

    Private Sub Save()
        If m_Camera Is Nothing Then
            MessageBox.Show("Error: Camera was not selected.", My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        If rdoAlways.Checked Then
            m_Camera.RecordingType = RecordingType.Always
        ElseIf rdoMotion.Checked Then
            m_Camera.RecordingType = RecordingType.Motion
        Else
            m_Camera.RecordingType = RecordingType.None
        End If

        ' LSI must be set before OK, because the status update reads its server's UniqueServerID.
        ' The mode is passed to it as its integer value.
        CommandChannelCommands.SaveCameraToSystem(m_Camera, m_lsi)
        DataStreamingControl.CameraStatus.SetRecordType(m_Camera.CameraID, LSI.Server.UniqueServerID, CInt(m_Camera.RecordingType))

    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' The form closes even when Save returned early after the missing-camera message.
        Save()
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
