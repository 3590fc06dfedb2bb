' Handles the options form's settings import, start-layout choice and notification-sound controls.
' Importing an XML file shows a result message and then reruns MonitorOptions_Load, so every
' control is refilled from whatever settings are now current. LoadCustomLayoutCombo fills the
' custom-layout list from the layouts held in m_aryLsi and preselects the one matching
' m_opts.StartLayoutID. Each sound type (motion, task, alarm, LPR, AW) has a browse button limited
' to .wav files that writes the chosen path into its text box, and a play button that passes that
' text to VI.PlayAudioFile. Radio-button handlers enable or disable the matching path box, and for
' motion and task sounds the play button too.
Imports Elvivex.LIB
Imports Elvivex.UI

Partial Public Class MonitorOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' List item for cboCustomLayouts: the combo shows the ToString text, and iLayoutID is what
    ''' LoadCustomLayoutCombo compares against the saved start layout.
    ''' </summary>
    Private Class MyLayoutCombo
        Public Sub New()
        End Sub
        Public strServer As String = String.Empty
        Public strLayout As String = String.Empty
        Public iLayoutID As Integer

        Public Overrides Function ToString() As String
            ' A layout named Lobby on server SRV1 is shown as "Lobby (SRV1)".
            Return strLayout & " (" & strServer & ")"
        End Function

    End Class

    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click

        Dim ofdXML As New OpenFileDialog()

        ofdXML.Filter = My.Resources.FileOpenDialogOptionsXML

        If ofdXML.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            If XMLArchive.LoadFromXMLFile(ofdXML.FileName) Then
                MessageBox.Show(My.Resources.XmlFileOK, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK)
            Else
                MessageBox.Show(My.Resources.ErrorLoadFailed, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If

        ' Runs whether the dialog was cancelled, the load failed or it succeeded, so the form
        ' always redisplays the settings as they now stand; sender and e are passed as Nothing.
        MonitorOptions_Load(Nothing, Nothing)
    End Sub

    Private Sub chkLaunchFM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLaunchFM.Click

        ' Launching a facility map needs at least one map to choose from; with none the box is
        ' unchecked again, otherwise the map combo follows the check state and Apply is enabled so
        ' the change can be saved.
        If cboFacilityMap.Items.Count < 1 Then
            MessageBox.Show(My.Resources.ErrorNoFaciilityMaps, My.Resources.OEMManagement.MonitorStation(), MessageBoxButtons.OK, MessageBoxIcon.Error)
            chkLaunchFM.Checked = False
        Else
            cboFacilityMap.Enabled = chkLaunchFM.Checked
            btnApply.Enabled = True
        End If

    End Sub

    Private Sub LoadCustomLayoutCombo()
        cboCustomLayouts.Items.Clear()
        ' Any exception while filling is caught and ignored, leaving whatever items were already
        ' added.
        Try
            For Each lsi As LocalServerItem In m_aryLsi
                ' Servers with no layout array or no server object contribute nothing; every
                ' layout of the others becomes one entry, in server order.
                If lsi.LayoutArray IsNot Nothing And lsi.Server IsNot Nothing Then
                    For Each l As LayoutClass In lsi.LayoutArray
                        Dim mlc As New MyLayoutCombo()
                        mlc.strServer = lsi.Server.ServerName
                        mlc.strLayout = l.Name
                        mlc.iLayoutID = l.LayoutID
                        cboCustomLayouts.Items.Add(mlc)
                    Next
                End If
            Next
            ' The first entry is the default; the loop below replaces it with the first entry
            ' whose ID equals the saved start layout, so if no ID matches, entry 0 stays selected,
            ' and if two servers share the ID, the earlier server wins.
            If cboCustomLayouts.Items.Count > 0 Then
                cboCustomLayouts.SelectedIndex = 0
            End If
            For Each mlc As MyLayoutCombo In cboCustomLayouts.Items
                If mlc.iLayoutID = m_opts.StartLayoutID Then
                    cboCustomLayouts.SelectedItem = mlc
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub rdoLayout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoLayout.Click

        ' Ignored until m_bLoaded is set; afterwards this and rdoCustom_Click keep exactly one of
        ' the two layout combos enabled.
        If rdoLayout.Checked And m_bLoaded Then
            cboStartLayout.Enabled = True
            cboCustomLayouts.Enabled = False
        End If

    End Sub

    Private Sub rdoCustom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoCustom.Click

        If rdoCustom.Checked And m_bLoaded Then
            cboStartLayout.Enabled = False
            cboCustomLayouts.Enabled = True
        End If

    End Sub

    Private Sub btnPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlay.Click
        ' Plays whatever path is in the text box, even when the box is disabled.
        VI.PlayAudioFile(txtMotionSoundFile.Text)
    End Sub

    Private Sub btnTaskPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTaskPlay.Click
        VI.PlayAudioFile(txtTaskSoundFile.Text)
    End Sub

    Private Sub btnWavBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWavBrowse.Click
        Dim ofd As New OpenFileDialog
        ' Only .wav files are listed; cancelling leaves the current path unchanged.
        ofd.Filter = "Wav Files (*.wav)|*.wav;"
        If ofd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtMotionSoundFile.Text = ofd.FileName
        End If
    End Sub

    ''' <summary>
    ''' Shared by two radio buttons and run on every CheckedChanged, whether the button was checked
    ''' or unchecked, because the Checked state is not tested.
    ''' </summary>
    Private Sub rdoDefaultBeep_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoDefaultBeep.CheckedChanged, rdoNoSound.CheckedChanged
        Me.txtMotionSoundFile.Enabled = False
        Me.btnPlay.Enabled = False
    End Sub

    ''' <summary>
    ''' Enables the path box and play button without testing Checked, so it also runs when this
    ''' button becomes unchecked.
    ''' </summary>
    Private Sub rdoNotification_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoNotification.CheckedChanged
        Me.txtMotionSoundFile.Enabled = True
        Me.btnPlay.Enabled = True
    End Sub

    ''' <summary>
    ''' The task-sound radios follow the same scheme as the motion-sound radios above.
    ''' </summary>
    Private Sub rdoTaskDefault_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoTaskDefault.CheckedChanged, rdoTaskNoSound.CheckedChanged
        Me.txtTaskSoundFile.Enabled = False
        Me.btnTaskPlay.Enabled = False
    End Sub

    Private Sub rdoTaskSound_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoTaskSound.CheckedChanged
        Me.txtTaskSoundFile.Enabled = True
        Me.btnTaskPlay.Enabled = True
    End Sub

    Private Sub btnTaskBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTaskBrowse.Click
        Dim ofd As New OpenFileDialog
        ofd.Filter = "Wav Files (*.wav)|*.wav;"
        If ofd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtTaskSoundFile.Text = ofd.FileName
        End If
    End Sub

    Private Sub btnAlarmPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlarmPlay.Click
        VI.PlayAudioFile(txtAlarmSound.Text)
    End Sub

    Private Sub btnAlarmBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlarmBrowse.Click
        Dim ofd As New OpenFileDialog
        ofd.Filter = "Wav Files (*.wav)|*.wav;"
        If ofd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtAlarmSound.Text = ofd.FileName
        End If
    End Sub

    Private Sub btnLprPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLprPlay.Click
        VI.PlayAudioFile(txtLprSoundFile.Text)
    End Sub

    Private Sub btnLprBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLprBrowse.Click
        Dim ofd As New OpenFileDialog
        ofd.Filter = "Wav Files (*.wav)|*.wav;"
        If ofd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtLprSoundFile.Text = ofd.FileName
        End If
    End Sub

    Private Sub rdoLprSound_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoLprSound.CheckedChanged
        ' Unlike the motion and task handlers, the path box follows the radio's Checked state in
        ' both directions, and the play button is left as it is.
        Me.txtLprSoundFile.Enabled = rdoLprSound.Checked
    End Sub

    Private Sub btnAWPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAWPlay.Click
        VI.PlayAudioFile(txtAWSoundFile.Text)
    End Sub

    Private Sub btnAwBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAwBrowse.Click
        Dim ofd As New OpenFileDialog
        ofd.Filter = "Wav Files (*.wav)|*.wav;"
        If ofd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtAWSoundFile.Text = ofd.FileName
        End If
    End Sub

    Private Sub rdoAWSoundFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoAWSoundFile.CheckedChanged
        ' Same scheme as the LPR sound: the path box is enabled only while rdoAWSoundFile is
        ' checked.
        Me.txtAWSoundFile.Enabled = rdoAWSoundFile.Checked
    End Sub
End Class
