' Dialog for choosing which kinds of events are shown. On load it creates an EventFilterInfo and
' copies each of its flags into the matching checkbox; OK writes every checkbox back into that
' same object and calls its Save, while Cancel closes without writing anything back.
Imports Elvivex.Libraries.UI
Public Class EventViewerFilter

    ''' <summary>
    ''' Created in the Load handler and reused by Save, so Save depends on Load having run first.
    ''' </summary>
    Dim m_Info As EventFilterInfo

#Region "Form Events"

    Private Sub EventViewerFilter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        chkAccessAlarm.Checked = False
		Me.Icon = My.Resources.OEMManagement.viewer
		m_Info = New EventFilterInfo()

		chkAccessAlarm.Checked = m_Info.AccessAlarm
		chkAudioAlert.Checked = m_Info.AudioAlert
		chkCameraDown.Checked = m_Info.CameraDown
		chkCameraMotion.Checked = m_Info.CameraMotion
		chkCameraRestored.Checked = m_Info.CameraRestored
		chkDBDown.Checked = m_Info.DBDown
		chkDBRestored.Checked = m_Info.DBRestored
		chkDio.Checked = m_Info.DIOEvent
		chkLiveWindow.Checked = m_Info.LiveWindow
		chkLprAcknowledge.Checked = m_Info.LPRAcknowledge
		chkLprAlarm.Checked = m_Info.LPRAlarm
		chkLprEvent.Checked = m_Info.LPREvent
		chkMessageAlert.Checked = m_Info.MessageAlert
		chkSwitchToCamera.Checked = m_Info.SwitchToCamera
		chkSwitchToLayout.Checked = m_Info.SwitchToLayout
		chkWriteError.Checked = m_Info.WriterError

	End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Save runs before DialogResult is set, so if it throws, the dialog stays open and the
        ' caller never sees OK.
        Save()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Save()
		m_Info.AccessAlarm = chkAccessAlarm.Checked
		m_Info.AudioAlert = chkAudioAlert.Checked
		m_Info.CameraDown = chkCameraDown.Checked
		m_Info.CameraMotion = chkCameraMotion.Checked
		m_Info.CameraRestored = chkCameraRestored.Checked
		m_Info.DBDown = chkDBDown.Checked
		m_Info.DBRestored = chkDBRestored.Checked
		m_Info.DIOEvent = chkDio.Checked
		m_Info.LiveWindow = chkLiveWindow.Checked
		m_Info.LPRAcknowledge = chkLprAcknowledge.Checked
		m_Info.LPRAlarm = chkLprAlarm.Checked
		m_Info.LPREvent = chkLprEvent.Checked
		m_Info.MessageAlert = chkMessageAlert.Checked
		m_Info.SwitchToCamera = chkSwitchToCamera.Checked


		m_Info.SwitchToLayout = chkSwitchToLayout.Checked
		m_Info.WriterError = chkWriteError.Checked
		' Called only after all sixteen flags are assigned, so it receives the complete selection.
		m_Info.Save()
	End Sub

#End Region

End Class
